Imports CyvoLio.Plugins4
Imports Microsoft.VisualBasic.Strings

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Afficher_Un_Message_Form
    Inherits ActionForm

    'ActionForm remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Afficher_Un_Message_Form))
        Me.Variable_ComboBox = New CyvoLio.Plugins4.VariablesComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Texte_Message_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Titre_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Descendre_Button5 = New System.Windows.Forms.Button()
        Me.Ajouter_Button4 = New System.Windows.Forms.Button()
        Me.Monter_Button2 = New System.Windows.Forms.Button()
        Me.Supprimer_Button1 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Center_Panel.SuspendLayout
        Me.Controls_Panel.SuspendLayout
        Me.SuspendLayout
        '
        'Center_Panel
        '
        resources.ApplyResources(Me.Center_Panel, "Center_Panel")
        Me.ToolTip1.SetToolTip(Me.Center_Panel, resources.GetString("Center_Panel.ToolTip"))
        '
        'Controls_Panel
        '
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        Me.Controls_Panel.Controls.Add(Me.Descendre_Button5)
        Me.Controls_Panel.Controls.Add(Me.Ajouter_Button4)
        Me.Controls_Panel.Controls.Add(Me.Monter_Button2)
        Me.Controls_Panel.Controls.Add(Me.Supprimer_Button1)
        Me.Controls_Panel.Controls.Add(Me.ListView1)
        Me.Controls_Panel.Controls.Add(Me.Label2)
        Me.Controls_Panel.Controls.Add(Me.Variable_ComboBox)
        Me.Controls_Panel.Controls.Add(Me.Label5)
        Me.Controls_Panel.Controls.Add(Me.Label4)
        Me.Controls_Panel.Controls.Add(Me.Texte_Message_ActionTextBox)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        Me.Controls_Panel.Controls.Add(Me.Titre_ActionTextBox)
        Me.ToolTip1.SetToolTip(Me.Controls_Panel, resources.GetString("Controls_Panel.ToolTip"))
        '
        'Variable_ComboBox
        '
        resources.ApplyResources(Me.Variable_ComboBox, "Variable_ComboBox")
        Me.Variable_ComboBox.AllowResizeDropDown = true
        Me.Variable_ComboBox.CanSelectNoVariable = true
        Me.Variable_ComboBox.ControlSize = New System.Drawing.Size(501, 144)
        Me.Variable_ComboBox.DropSize = New System.Drawing.Size(121, 150)
        Me.Variable_ComboBox.FormattingEnabled = true
        Me.Variable_ComboBox.Name = "Variable_ComboBox"
        Me.Variable_ComboBox.Tools = Nothing
        Me.ToolTip1.SetToolTip(Me.Variable_ComboBox, resources.GetString("Variable_ComboBox.ToolTip"))
        Me.Variable_ComboBox.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.NotArrayOnly
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'Texte_Message_ActionTextBox
        '
        resources.ApplyResources(Me.Texte_Message_ActionTextBox, "Texte_Message_ActionTextBox")
        Me.Texte_Message_ActionTextBox.IsReadOnly = false
        Me.Texte_Message_ActionTextBox.Multiline = true
        Me.Texte_Message_ActionTextBox.Name = "Texte_Message_ActionTextBox"
        Me.Texte_Message_ActionTextBox.SpellCheck = true
        Me.Texte_Message_ActionTextBox.Tools = Nothing
        Me.ToolTip1.SetToolTip(Me.Texte_Message_ActionTextBox, resources.GetString("Texte_Message_ActionTextBox.ToolTip"))
        Me.Texte_Message_ActionTextBox.WordWrap = false
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'Titre_ActionTextBox
        '
        resources.ApplyResources(Me.Titre_ActionTextBox, "Titre_ActionTextBox")
        Me.Titre_ActionTextBox.IsReadOnly = false
        Me.Titre_ActionTextBox.Multiline = false
        Me.Titre_ActionTextBox.Name = "Titre_ActionTextBox"
        Me.Titre_ActionTextBox.SpellCheck = true
        Me.Titre_ActionTextBox.Tools = Nothing
        Me.ToolTip1.SetToolTip(Me.Titre_ActionTextBox, resources.GetString("Titre_ActionTextBox.ToolTip"))
        Me.Titre_ActionTextBox.WordWrap = true
        '
        'Descendre_Button5
        '
        resources.ApplyResources(Me.Descendre_Button5, "Descendre_Button5")
        Me.Descendre_Button5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Descendre_Button5.Image = Global.CyvoLio.WinRTPlugin.My.Resources.Resources.down_1
        Me.Descendre_Button5.Name = "Descendre_Button5"
        Me.ToolTip1.SetToolTip(Me.Descendre_Button5, resources.GetString("Descendre_Button5.ToolTip"))
        Me.Descendre_Button5.UseVisualStyleBackColor = true
        '
        'Ajouter_Button4
        '
        resources.ApplyResources(Me.Ajouter_Button4, "Ajouter_Button4")
        Me.Ajouter_Button4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Ajouter_Button4.Image = Global.CyvoLio.WinRTPlugin.My.Resources.Resources.add_ctrl
        Me.Ajouter_Button4.Name = "Ajouter_Button4"
        Me.ToolTip1.SetToolTip(Me.Ajouter_Button4, resources.GetString("Ajouter_Button4.ToolTip"))
        Me.Ajouter_Button4.UseVisualStyleBackColor = true
        '
        'Monter_Button2
        '
        resources.ApplyResources(Me.Monter_Button2, "Monter_Button2")
        Me.Monter_Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Monter_Button2.Image = Global.CyvoLio.WinRTPlugin.My.Resources.Resources.up_1
        Me.Monter_Button2.Name = "Monter_Button2"
        Me.ToolTip1.SetToolTip(Me.Monter_Button2, resources.GetString("Monter_Button2.ToolTip"))
        Me.Monter_Button2.UseVisualStyleBackColor = true
        '
        'Supprimer_Button1
        '
        resources.ApplyResources(Me.Supprimer_Button1, "Supprimer_Button1")
        Me.Supprimer_Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Supprimer_Button1.Image = Global.CyvoLio.WinRTPlugin.My.Resources.Resources.delete
        Me.Supprimer_Button1.Name = "Supprimer_Button1"
        Me.ToolTip1.SetToolTip(Me.Supprimer_Button1, resources.GetString("Supprimer_Button1.ToolTip"))
        Me.Supprimer_Button1.UseVisualStyleBackColor = true
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListView1.FullRowSelect = true
        Me.ListView1.GridLines = true
        Me.ListView1.HideSelection = false
        Me.ListView1.LabelEdit = true
        Me.ListView1.Name = "ListView1"
        Me.ToolTip1.SetToolTip(Me.ListView1, resources.GetString("ListView1.ToolTip"))
        Me.ListView1.UseCompatibleStateImageBehavior = false
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        '$this
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = Global.CyvoLio.WinRTPlugin.My.Resources.Resources.Afficher_Un_Message
        Me.Name = "Afficher_Un_Message_Form"
        Me.Title = "Afficher un message"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.Center_Panel.ResumeLayout(false)
        Me.Controls_Panel.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Titre_ActionTextBox As Plugins4.ActionTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Texte_Message_ActionTextBox As Plugins4.ActionTextBox
    Friend WithEvents Variable_ComboBox As Plugins4.VariablesComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Descendre_Button5 As System.Windows.Forms.Button
    Friend WithEvents Ajouter_Button4 As System.Windows.Forms.Button
    Friend WithEvents Monter_Button2 As System.Windows.Forms.Button
    Friend WithEvents Supprimer_Button1 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class

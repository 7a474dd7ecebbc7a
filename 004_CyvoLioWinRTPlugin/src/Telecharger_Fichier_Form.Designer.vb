<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Telecharger_Fichier_Form
    Inherits CyvoLio.Plugins4.ActionForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Telecharger_Fichier_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Adresse_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Fichier_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.VariablesComboBox1 = New CyvoLio.Plugins4.VariablesComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Center_Panel
        '
        resources.ApplyResources(Me.Center_Panel, "Center_Panel")
        '
        'Controls_Panel
        '
        Me.Controls_Panel.Controls.Add(Me.VariablesComboBox1)
        Me.Controls_Panel.Controls.Add(Me.Label3)
        Me.Controls_Panel.Controls.Add(Me.Fichier_ActionTextBox)
        Me.Controls_Panel.Controls.Add(Me.Label2)
        Me.Controls_Panel.Controls.Add(Me.Adresse_ActionTextBox)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Adresse_ActionTextBox
        '
        Me.Adresse_ActionTextBox.IsReadOnly = False
        resources.ApplyResources(Me.Adresse_ActionTextBox, "Adresse_ActionTextBox")
        Me.Adresse_ActionTextBox.Multiline = False
        Me.Adresse_ActionTextBox.Name = "Adresse_ActionTextBox"
        Me.Adresse_ActionTextBox.SpellCheck = False
        Me.Adresse_ActionTextBox.Tools = Nothing
        Me.Adresse_ActionTextBox.WordWrap = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Fichier_ActionTextBox
        '
        Me.Fichier_ActionTextBox.IsReadOnly = False
        resources.ApplyResources(Me.Fichier_ActionTextBox, "Fichier_ActionTextBox")
        Me.Fichier_ActionTextBox.Multiline = False
        Me.Fichier_ActionTextBox.Name = "Fichier_ActionTextBox"
        Me.Fichier_ActionTextBox.SpellCheck = False
        Me.Fichier_ActionTextBox.Tools = Nothing
        Me.Fichier_ActionTextBox.WordWrap = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'VariablesComboBox1
        '
        Me.VariablesComboBox1.AllowResizeDropDown = True
        Me.VariablesComboBox1.CanSelectNoVariable = True
        Me.VariablesComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.VariablesComboBox1.DropSize = New System.Drawing.Size(121, 150)
        resources.ApplyResources(Me.VariablesComboBox1, "VariablesComboBox1")
        Me.VariablesComboBox1.FormattingEnabled = True
        Me.VariablesComboBox1.Name = "VariablesComboBox1"
        Me.VariablesComboBox1.Tools = Nothing
        Me.VariablesComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.NotArrayOnly
        '
        'Telecharger_Fichier_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.telecharger_fichier
        Me.Name = "Telecharger_Fichier_Form"
        Me.Title = "Télécharger un fichier"
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Adresse_ActionTextBox As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Fichier_ActionTextBox As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents VariablesComboBox1 As CyvoLio.Plugins4.VariablesComboBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Obtenir_Liste_Noeuds_XML_Form
    Inherits Plugins4.ActionForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Obtenir_Liste_Noeuds_XML_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New CyvoLio.Plugins4.VariablesComboBox()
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
        Me.Controls_Panel.Controls.Add(Me.ComboBox1)
        Me.Controls_Panel.Controls.Add(Me.Label5)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ComboBox1
        '
        Me.ComboBox1.AllowResizeDropDown = True
        Me.ComboBox1.CanSelectNoVariable = False
        Me.ComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.ComboBox1.DropSize = New System.Drawing.Size(121, 150)
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Tools = Nothing
        Me.ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.ArrayOnly
        '
        'VariablesComboBox1
        '
        Me.VariablesComboBox1.AllowResizeDropDown = True
        Me.VariablesComboBox1.CanSelectNoVariable = False
        Me.VariablesComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.VariablesComboBox1.DropSize = New System.Drawing.Size(121, 150)
        resources.ApplyResources(Me.VariablesComboBox1, "VariablesComboBox1")
        Me.VariablesComboBox1.FormattingEnabled = True
        Me.VariablesComboBox1.Name = "VariablesComboBox1"
        Me.VariablesComboBox1.Tools = Nothing
        Me.VariablesComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.NotArrayOnly
        '
        'Obtenir_Liste_Noeuds_XML_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.Obtenir_Liste_Noeuds_XML
        Me.Name = "Obtenir_Liste_Noeuds_XML_Form"
        Me.Title = "Déterminer si un fichier existe"
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As CyvoLio.Plugins4.VariablesComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents VariablesComboBox1 As CyvoLio.Plugins4.VariablesComboBox

End Class

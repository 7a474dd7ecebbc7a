<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Creer_Document_XML_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Creer_Document_XML_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.VariablesComboBox1 = New CyvoLio.Plugins4.VariablesComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Center_Panel
        '
        Me.Center_Panel.Controls.Add(Me.VariablesComboBox1)
        resources.ApplyResources(Me.Center_Panel, "Center_Panel")
        Me.Center_Panel.Controls.SetChildIndex(Me.Controls_Panel, 0)
        Me.Center_Panel.Controls.SetChildIndex(Me.VariablesComboBox1, 0)
        '
        'Controls_Panel
        '
        Me.Controls_Panel.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Name = "Label1"
        '
        'VariablesComboBox1
        '
        Me.VariablesComboBox1.AllowResizeDropDown = True
        Me.VariablesComboBox1.CanSelectNoVariable = False
        Me.VariablesComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.VariablesComboBox1.DropSize = New System.Drawing.Size(121, 150)
        resources.ApplyResources(Me.VariablesComboBox1, "VariablesComboBox1")
        Me.VariablesComboBox1.Name = "VariablesComboBox1"
        Me.VariablesComboBox1.Tools = Nothing
        Me.VariablesComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.NotArrayOnly
        '
        'Creer_Document_XML_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = Global.CyvoLio.XMLPlugin.My.Resources.Resources.Creer_Document_XML
        Me.Name = "Creer_Document_XML_Form"
        Me.Title = "Démarrer un Minuteur"
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VariablesComboBox1 As CyvoLio.Plugins4.VariablesComboBox
End Class

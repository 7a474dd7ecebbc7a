<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ouvrir_URL_Navigateur_Form
    Inherits Plugins4.ActionForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ouvrir_URL_Navigateur_Form))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Titre_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.VariablesComboBox1 = New CyvoLio.Plugins4.VariablesComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Center_Panel
        '
        resources.ApplyResources(Me.Center_Panel, "Center_Panel")
        Me.ToolTip1.SetToolTip(Me.Center_Panel, resources.GetString("Center_Panel.ToolTip"))
        '
        'Controls_Panel
        '
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        Me.Controls_Panel.Controls.Add(Me.VariablesComboBox1)
        Me.Controls_Panel.Controls.Add(Me.Label2)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        Me.Controls_Panel.Controls.Add(Me.Titre_ActionTextBox)
        Me.ToolTip1.SetToolTip(Me.Controls_Panel, resources.GetString("Controls_Panel.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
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
        Me.Titre_ActionTextBox.IsReadOnly = False
        Me.Titre_ActionTextBox.Multiline = False
        Me.Titre_ActionTextBox.Name = "Titre_ActionTextBox"
        Me.Titre_ActionTextBox.SpellCheck = True
        Me.Titre_ActionTextBox.Tools = Nothing
        Me.ToolTip1.SetToolTip(Me.Titre_ActionTextBox, resources.GetString("Titre_ActionTextBox.ToolTip"))
        Me.Titre_ActionTextBox.WordWrap = True
        '
        'VariablesComboBox1
        '
        resources.ApplyResources(Me.VariablesComboBox1, "VariablesComboBox1")
        Me.VariablesComboBox1.AllowResizeDropDown = True
        Me.VariablesComboBox1.CanSelectNoVariable = True
        Me.VariablesComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.VariablesComboBox1.DropSize = New System.Drawing.Size(121, 150)
        Me.VariablesComboBox1.Name = "VariablesComboBox1"
        Me.VariablesComboBox1.Tools = Nothing
        Me.ToolTip1.SetToolTip(Me.VariablesComboBox1, resources.GetString("VariablesComboBox1.ToolTip"))
        Me.VariablesComboBox1.VariablesToShow = Plugins4.VariablesComboBox.VariableType.NotArrayOnly
        '
        'Ouvrir_URL_Navigateur_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.Resources.internet
        Me.Name = "Ouvrir_URL_Navigateur_Form"
        Me.Title = "Télécharger un fichier"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titre_ActionTextBox As Plugins4.ActionTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents VariablesComboBox1 As Plugins4.VariablesComboBox
End Class

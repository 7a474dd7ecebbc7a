<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Naviguer_Page_Form
	Inherits CyvoLio.Plugins4.ActionForm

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

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Naviguer_Page_Form))
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.VariablesComboBox1 = New CyvoLio.Plugins4.VariablesComboBox()
		Me.WindowsComboBox1 = New CyvoLio.Plugins4.WindowsComboBox()
		Me.ValueEdit1 = New CyvoLio.Plugins4.ValueEdit()
		Me.Label3 = New System.Windows.Forms.Label()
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
		Me.Controls_Panel.Controls.Add(Me.Label3)
		Me.Controls_Panel.Controls.Add(Me.ValueEdit1)
		Me.Controls_Panel.Controls.Add(Me.WindowsComboBox1)
		Me.Controls_Panel.Controls.Add(Me.VariablesComboBox1)
		Me.Controls_Panel.Controls.Add(Me.Label2)
		Me.Controls_Panel.Controls.Add(Me.Label1)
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
		Me.VariablesComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.All
		'
		'WindowsComboBox1
		'
		resources.ApplyResources(Me.WindowsComboBox1, "WindowsComboBox1")
		Me.WindowsComboBox1.AllowResizeDropDown = True
		Me.WindowsComboBox1.CanSelectNoWindow = False
		Me.WindowsComboBox1.ControlSize = New System.Drawing.Size(501, 144)
		Me.WindowsComboBox1.DropSize = New System.Drawing.Size(121, 150)
		Me.WindowsComboBox1.ForbidActualWindow = True
		Me.WindowsComboBox1.Name = "WindowsComboBox1"
		Me.WindowsComboBox1.Tools = Nothing
		Me.ToolTip1.SetToolTip(Me.WindowsComboBox1, resources.GetString("WindowsComboBox1.ToolTip"))
		Me.WindowsComboBox1.WindowsTypesToShow = CType(resources.GetObject("WindowsComboBox1.WindowsTypesToShow"), System.Collections.Specialized.StringCollection)
		'
		'ValueEdit1
		'
		resources.ApplyResources(Me.ValueEdit1, "ValueEdit1")
		Me.ValueEdit1.BackColor = System.Drawing.Color.Transparent
		Me.ValueEdit1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ValueEdit1.ColorButtonVisible = True
		Me.ValueEdit1.Editor = CyvoLio.Plugins4.ValueEdit.ValueType.Text
		Me.ValueEdit1.Name = "ValueEdit1"
		Me.ValueEdit1.NumberButtonVisible = True
		Me.ValueEdit1.OtherButtonVisible = True
		Me.ValueEdit1.ResourcesButtonVisible = True
		Me.ValueEdit1.TextButtonVisible = True
		Me.ValueEdit1.Tools = Nothing
		Me.ToolTip1.SetToolTip(Me.ValueEdit1, resources.GetString("ValueEdit1.ToolTip"))
		Me.ValueEdit1.TrueFalseButtonVisible = True
		Me.ValueEdit1.VariablesButtonVisible = True
		Me.ValueEdit1.VBNetButtonVisible = True
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.Name = "Label3"
		Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
		'
		'Naviguer_Page_Form
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Icon_Windows = My.Resources.Navigueur_Page
		Me.Name = "Naviguer_Page_Form"
		Me.Title = "Télécharger un fichier"
		Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
		Me.Center_Panel.ResumeLayout(False)
		Me.Controls_Panel.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents VariablesComboBox1 As CyvoLio.Plugins4.VariablesComboBox
	Friend WithEvents WindowsComboBox1 As CyvoLio.Plugins4.WindowsComboBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents ValueEdit1 As CyvoLio.Plugins4.ValueEdit

End Class

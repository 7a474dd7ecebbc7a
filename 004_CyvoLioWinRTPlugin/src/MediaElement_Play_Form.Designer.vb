<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MediaElement_Play_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MediaElement_Play_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WindowsComboBox1 = New CyvoLio.Plugins4.ControlsComboBox()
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
        Me.Controls_Panel.Controls.Add(Me.WindowsComboBox1)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        Me.ToolTip1.SetToolTip(Me.Controls_Panel, resources.GetString("Controls_Panel.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'WindowsComboBox1
        '
        resources.ApplyResources(Me.WindowsComboBox1, "WindowsComboBox1")
        Me.WindowsComboBox1.AllowResizeDropDown = True
        Me.WindowsComboBox1.CanSelectNoControl = False
        Me.WindowsComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.WindowsComboBox1.ControlsTypesToShow = CType(resources.GetObject("WindowsComboBox1.ControlsTypesToShow"), System.Collections.Specialized.StringCollection)
        Me.WindowsComboBox1.DropSize = New System.Drawing.Size(121, 150)
        Me.WindowsComboBox1.Name = "WindowsComboBox1"
        Me.WindowsComboBox1.Tools = Nothing
        Me.ToolTip1.SetToolTip(Me.WindowsComboBox1, resources.GetString("WindowsComboBox1.ToolTip"))
        '
        'MediaElement_Play_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.mediaelement_play
        Me.Name = "MediaElement_Play_Form"
        Me.Title = "Télécharger un fichier"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WindowsComboBox1 As Plugins4.ControlsComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionForm
    Inherits System.Windows.Forms.Form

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActionForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Header_Panel = New System.Windows.Forms.Panel()
        Me.Icon_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Title_Label = New System.Windows.Forms.Label()
        Me.Help_Button = New System.Windows.Forms.Button()
        Me.Center_Panel = New System.Windows.Forms.Panel()
        Me.Controls_Panel = New System.Windows.Forms.Panel()
        Me.Code_Panel = New System.Windows.Forms.Panel()
        Me.CodeEditor_TextBox = New System.Windows.Forms.TextBox()
        Me.CodeButtons_Panel = New System.Windows.Forms.FlowLayoutPanel()
        Me.CodeEditor_Used_CheckBox = New System.Windows.Forms.CheckBox()
        Me.RefreshCode_Button = New System.Windows.Forms.Button()
        Me.ParseCode_Button = New System.Windows.Forms.Button()
        Me.Bottom_Panel = New System.Windows.Forms.Panel()
        Me.ShowCode_Button = New System.Windows.Forms.Button()
        Me.Variables_Manager_Button = New System.Windows.Forms.Button()
        Me.Async_CheckBox = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Header_Panel.SuspendLayout()
        Me.Center_Panel.SuspendLayout()
        Me.Code_Panel.SuspendLayout()
        Me.Bottom_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Header_Panel
        '
        Me.Header_Panel.BackColor = System.Drawing.Color.White
        Me.Header_Panel.Controls.Add(Me.Title_Label)
        Me.Header_Panel.Controls.Add(Me.Icon_PictureBox)
        Me.Header_Panel.Controls.Add(Me.Help_Button)
        Me.Header_Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header_Panel.Height = 44
        Me.Header_Panel.Name = "Header_Panel"
        '
        'Icon_PictureBox
        '
        Me.Icon_PictureBox.Location = New System.Drawing.Point(8, 6)
        Me.Icon_PictureBox.Size = New System.Drawing.Size(32, 32)
        Me.Icon_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Icon_PictureBox.Name = "Icon_PictureBox"
        '
        'Title_Label
        '
        Me.Title_Label.AutoSize = True
        Me.Title_Label.Font = New System.Drawing.Font(Me.Font.FontFamily, 11.0!, System.Drawing.FontStyle.Bold)
        Me.Title_Label.Location = New System.Drawing.Point(48, 12)
        Me.Title_Label.Name = "Title_Label"
        '
        'Help_Button
        '
        Me.Help_Button.Dock = System.Windows.Forms.DockStyle.Right
        Me.Help_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Help_Button.FlatAppearance.BorderSize = 0
        Me.Help_Button.Image = My.Resources.Resources.help
        Me.Help_Button.Name = "Help_Button"
        Me.Help_Button.Width = 40
        resources.ApplyResources(Me.Help_Button, "Help_Button")
        Me.ToolTip1.SetToolTip(Me.Help_Button, resources.GetString("Help_Button.ToolTip"))
        '
        'Center_Panel
        '
        Me.Center_Panel.Controls.Add(Me.Controls_Panel)
        Me.Center_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Center_Panel.Name = "Center_Panel"
        '
        'Controls_Panel
        '
        Me.Controls_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls_Panel.Name = "Controls_Panel"
        '
        'Code_Panel
        '
        Me.Code_Panel.Controls.Add(Me.CodeEditor_TextBox)
        Me.Code_Panel.Controls.Add(Me.CodeButtons_Panel)
        Me.Code_Panel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Code_Panel.Height = 170
        Me.Code_Panel.Name = "Code_Panel"
        Me.Code_Panel.Visible = False
        '
        'CodeEditor_TextBox
        '
        Me.CodeEditor_TextBox.AcceptsReturn = True
        Me.CodeEditor_TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CodeEditor_TextBox.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9.0!)
        Me.CodeEditor_TextBox.Multiline = True
        Me.CodeEditor_TextBox.Name = "CodeEditor_TextBox"
        Me.CodeEditor_TextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.CodeEditor_TextBox.WordWrap = False
        '
        'CodeButtons_Panel
        '
        Me.CodeButtons_Panel.AutoSize = True
        Me.CodeButtons_Panel.Controls.Add(Me.CodeEditor_Used_CheckBox)
        Me.CodeButtons_Panel.Controls.Add(Me.RefreshCode_Button)
        Me.CodeButtons_Panel.Controls.Add(Me.ParseCode_Button)
        Me.CodeButtons_Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodeButtons_Panel.Name = "CodeButtons_Panel"
        '
        'CodeEditor_Used_CheckBox
        '
        Me.CodeEditor_Used_CheckBox.AutoSize = True
        Me.CodeEditor_Used_CheckBox.Name = "CodeEditor_Used_CheckBox"
        resources.ApplyResources(Me.CodeEditor_Used_CheckBox, "CodeEditor_Used_CheckBox")
        '
        'RefreshCode_Button
        '
        Me.RefreshCode_Button.AutoSize = True
        Me.RefreshCode_Button.Image = My.Resources.Resources.refresh
        Me.RefreshCode_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RefreshCode_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.RefreshCode_Button.Name = "RefreshCode_Button"
        resources.ApplyResources(Me.RefreshCode_Button, "RefreshCode_Button")
        '
        'ParseCode_Button
        '
        Me.ParseCode_Button.AutoSize = True
        Me.ParseCode_Button.Image = My.Resources.Resources.code
        Me.ParseCode_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ParseCode_Button.Name = "ParseCode_Button"
        resources.ApplyResources(Me.ParseCode_Button, "ParseCode_Button")
        '
        'Bottom_Panel
        '
        Me.Bottom_Panel.Controls.Add(Me.ShowCode_Button)
        Me.Bottom_Panel.Controls.Add(Me.Variables_Manager_Button)
        Me.Bottom_Panel.Controls.Add(Me.Async_CheckBox)
        Me.Bottom_Panel.Controls.Add(Me.OK_Button)
        Me.Bottom_Panel.Controls.Add(Me.Cancel_Button)
        Me.Bottom_Panel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bottom_Panel.Size = New System.Drawing.Size(560, 40)
        Me.Bottom_Panel.Name = "Bottom_Panel"
        '
        'ShowCode_Button
        '
        Me.ShowCode_Button.Image = My.Resources.Resources.show_code
        Me.ShowCode_Button.AutoSize = True
        Me.ShowCode_Button.Location = New System.Drawing.Point(8, 8)
        Me.ShowCode_Button.Name = "ShowCode_Button"
        Me.ShowCode_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        resources.ApplyResources(Me.ShowCode_Button, "ShowCode_Button")
        Me.ToolTip1.SetToolTip(Me.ShowCode_Button, resources.GetString("ShowCode_Button.ToolTip"))
        '
        'Variables_Manager_Button
        '
        Me.Variables_Manager_Button.Image = My.Resources.Resources.gest_var
        Me.Variables_Manager_Button.AutoSize = True
        Me.Variables_Manager_Button.Location = New System.Drawing.Point(90, 8)
        Me.Variables_Manager_Button.Name = "Variables_Manager_Button"
        Me.Variables_Manager_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        resources.ApplyResources(Me.Variables_Manager_Button, "Variables_Manager_Button")
        Me.ToolTip1.SetToolTip(Me.Variables_Manager_Button, resources.GetString("Variables_Manager_Button.ToolTip"))
        '
        'Async_CheckBox
        '
        Me.Async_CheckBox.AutoSize = True
        Me.Async_CheckBox.Location = New System.Drawing.Point(200, 12)
        Me.Async_CheckBox.Name = "Async_CheckBox"
        Me.Async_CheckBox.Visible = False
        resources.ApplyResources(Me.Async_CheckBox, "Async_CheckBox")
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(384, 8)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(80, 25)
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.Location = New System.Drawing.Point(472, 8)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 25)
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        '
        'ActionForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 300)
        Me.Controls.Add(Me.Center_Panel)
        Me.Controls.Add(Me.Code_Panel)
        Me.Controls.Add(Me.Bottom_Panel)
        Me.Controls.Add(Me.Header_Panel)
        Me.MinimizeBox = False
        Me.Name = "ActionForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Header_Panel.ResumeLayout(False)
        Me.Header_Panel.PerformLayout()
        Me.Center_Panel.ResumeLayout(False)
        Me.Code_Panel.ResumeLayout(False)
        Me.Code_Panel.PerformLayout()
        Me.Bottom_Panel.ResumeLayout(False)
        Me.Bottom_Panel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Header_Panel As System.Windows.Forms.Panel
    Friend WithEvents Icon_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Title_Label As System.Windows.Forms.Label
    Friend WithEvents Help_Button As System.Windows.Forms.Button
    Protected WithEvents Center_Panel As System.Windows.Forms.Panel
    Protected WithEvents Controls_Panel As System.Windows.Forms.Panel
    Protected WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Code_Panel As System.Windows.Forms.Panel
    Friend WithEvents CodeEditor_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents CodeButtons_Panel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CodeEditor_Used_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RefreshCode_Button As System.Windows.Forms.Button
    Friend WithEvents ParseCode_Button As System.Windows.Forms.Button
    Friend WithEvents Bottom_Panel As System.Windows.Forms.Panel
    Friend WithEvents ShowCode_Button As System.Windows.Forms.Button
    Friend WithEvents Variables_Manager_Button As System.Windows.Forms.Button
    Friend WithEvents Async_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

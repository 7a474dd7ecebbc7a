<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionTextBox
    Inherits System.Windows.Forms.UserControl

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
        Me.components = New System.ComponentModel.Container()
        Me.Text_TextBox = New System.Windows.Forms.TextBox()
        Me.Insert_Button = New System.Windows.Forms.Button()
        Me.Insert_Menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'Text_TextBox
        '
        Me.Text_TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Text_TextBox.Name = "Text_TextBox"
        '
        'Insert_Button
        '
        Me.Insert_Button.ContextMenuStrip = Me.Insert_Menu
        Me.Insert_Button.Dock = System.Windows.Forms.DockStyle.Right
        Me.Insert_Button.Image = My.Resources.Resources.gest_var2
        Me.Insert_Button.Text = "%"
        Me.Insert_Button.Name = "Insert_Button"
        Me.Insert_Button.Width = 24
        '
        'Insert_Menu
        '
        Me.Insert_Menu.Name = "Insert_Menu"
        '
        'ActionTextBox
        '
        Me.Controls.Add(Me.Text_TextBox)
        Me.Controls.Add(Me.Insert_Button)
        Me.Name = "ActionTextBox"
        Me.Size = New System.Drawing.Size(300, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Text_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Insert_Button As System.Windows.Forms.Button
    Friend WithEvents Insert_Menu As System.Windows.Forms.ContextMenuStrip
End Class

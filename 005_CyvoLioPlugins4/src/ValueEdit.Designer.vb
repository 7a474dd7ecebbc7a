<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueEdit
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
        Me.Kinds_ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.Text_Button = New ToolStripButton()
        Me.Number_Button = New ToolStripButton()
        Me.TrueFalse_Button = New ToolStripButton()
        Me.Color_Button = New ToolStripButton()
        Me.Variables_Button = New ToolStripButton()
        Me.Resources_Button = New ToolStripButton()
        Me.VBNet_Button = New ToolStripButton()
        Me.Other_Button = New ToolStripButton()
        Me.Number_UpDown = New ToolStripNumericUpDown()
        Me.Value_TextBox = New ActionTextBox()
        Me.TrueFalse_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Variables_ComboBox = New VariablesComboBox()
        Me.SuspendLayout()
        '
        'Kinds_ToolStrip
        '
        Me.Kinds_ToolStrip.Dock = System.Windows.Forms.DockStyle.Right
        Me.Kinds_ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Kinds_ToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.Kinds_ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Text_Button, Me.Number_Button, Me.TrueFalse_Button, Me.Color_Button, Me.Variables_Button, Me.Resources_Button, Me.VBNet_Button, Me.Other_Button, Me.Number_UpDown})
        Me.Kinds_ToolStrip.Name = "Kinds_ToolStrip"
        Me.Text_Button.Button.Image = My.Resources.Resources.Fichier_Texte
        Me.Text_Button.ToolTipText = "Texte"
        Me.Number_Button.Button.Image = My.Resources.Resources.Numeric
        Me.Number_Button.ToolTipText = "Nombre"
        Me.TrueFalse_Button.Button.Image = My.Resources.Resources.Vrai_Faux
        Me.TrueFalse_Button.ToolTipText = "Vrai / Faux"
        Me.Color_Button.Button.Image = My.Resources.Resources.Couleur
        Me.Color_Button.ToolTipText = "Couleur"
        Me.Variables_Button.Button.Image = My.Resources.Resources.gest_var
        Me.Variables_Button.ToolTipText = "Variable"
        Me.Resources_Button.Button.Image = My.Resources.Resources.resx
        Me.Resources_Button.ToolTipText = "Ressource"
        Me.VBNet_Button.Button.Image = My.Resources.Resources.code
        Me.VBNet_Button.ToolTipText = "Code VB.NET"
        Me.Other_Button.Button.Image = My.Resources.Resources.cog
        Me.Other_Button.ToolTipText = "Autre"
        '
        'Value_TextBox
        '
        Me.Value_TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Value_TextBox.Name = "Value_TextBox"
        '
        'TrueFalse_CheckBox
        '
        Me.TrueFalse_CheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrueFalse_CheckBox.Name = "TrueFalse_CheckBox"
        Me.TrueFalse_CheckBox.Text = "Vrai"
        '
        'Variables_ComboBox
        '
        Me.Variables_ComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Variables_ComboBox.Name = "Variables_ComboBox"
        Me.Variables_ComboBox.AllowResizeDropDown = True
        Me.Variables_ComboBox.ControlSize = New System.Drawing.Size(501, 144)
        Me.Variables_ComboBox.DropSize = New System.Drawing.Size(121, 150)
        '
        'ValueEdit
        '
        Me.Controls.Add(Me.Variables_ComboBox)
        Me.Controls.Add(Me.TrueFalse_CheckBox)
        Me.Controls.Add(Me.Value_TextBox)
        Me.Controls.Add(Me.Kinds_ToolStrip)
        Me.Name = "ValueEdit"
        Me.Size = New System.Drawing.Size(340, 25)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Kinds_ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents Text_Button As ToolStripButton
    Friend WithEvents Number_Button As ToolStripButton
    Friend WithEvents TrueFalse_Button As ToolStripButton
    Friend WithEvents Color_Button As ToolStripButton
    Friend WithEvents Variables_Button As ToolStripButton
    Friend WithEvents Resources_Button As ToolStripButton
    Friend WithEvents VBNet_Button As ToolStripButton
    Friend WithEvents Other_Button As ToolStripButton
    Friend WithEvents Number_UpDown As ToolStripNumericUpDown
    Friend WithEvents Value_TextBox As ActionTextBox
    Friend WithEvents TrueFalse_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Variables_ComboBox As VariablesComboBox
End Class

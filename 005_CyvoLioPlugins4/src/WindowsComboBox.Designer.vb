Imports CyvoLio.SZC.CustomComboBox

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowsComboBox
    Inherits Global.CyvoLio.SZC.CustomComboBox.CustomComboBox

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

    Private Ctrl_Popup As WindowsPopup

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'Ctrl_Popup
        '
        Me.Ctrl_Popup = New WindowsPopup
        Me.DropDownControl = Me.Ctrl_Popup
        '
        'WindowsComboBox
        '
        Me.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DropSize = New System.Drawing.Size(Me.Width, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsComboBox

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Contrôle des données de la popup de sélection des valeurs
    ''' </summary>
    ''' <remarks></remarks>
    Private Ctrl_Popup As SettingsPopup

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '' 
        '' Popup
        '' 

        Ctrl_Popup = New SettingsPopup()

        Me.DropDownControl = Ctrl_Popup
        Me.FlatStyle = FlatStyle.System
        Me.DropSize = New Size(Me.Width, 150)
        Me.ResumeLayout(False)
    End Sub

End Class

' Added by the tool to a Windows Runtime app that uses Afficher_Un_Message.
Imports Windows.UI.Popups

Partial Public Module CyvoLio_WinRTPlugin

    ''' <summary>
    ''' Shows message under title with one button per label of buttons ("OK;Annuler"); gives the
    ''' label clicked. Awaited: the label; not awaited: the task that will hold it.
    ''' </summary>
    Public Async Function ShowMessageSync(message As String, title As String, buttons As String) As Task(Of String)
        Dim dialog As New MessageDialog(message, title)
        For Each label As String In If(String.IsNullOrEmpty(buttons), "OK", buttons).Split(";"c)
            dialog.Commands.Add(New UICommand(label))
        Next
        Dim clicked As IUICommand = Await dialog.ShowAsync()
        Return If(clicked Is Nothing, Nothing, clicked.Label)
    End Function

End Module

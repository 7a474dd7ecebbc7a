' Added by the tool to a Windows Runtime app that uses Telecharger_Fichier.
Imports Windows.Storage
Imports Windows.Web.Http

Partial Public Module CyvoLio_WinRTPlugin

    ''' <summary>
    ''' Downloads address into fileName in the app's local folder (replaced if it exists); True once
    ''' written, False when the download fails. Not awaited: the task, the download going on.
    ''' </summary>
    Public Async Function DownloadFileSync(address As String, fileName As String) As Task(Of Boolean)
        Try
            Using client As New HttpClient()
                Dim content = Await client.GetBufferAsync(New Uri(address))
                Dim file = Await ApplicationData.Current.LocalFolder.CreateFileAsync(fileName, CreationCollisionOption.ReplaceExisting)
                Await FileIO.WriteBufferAsync(file, content)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module

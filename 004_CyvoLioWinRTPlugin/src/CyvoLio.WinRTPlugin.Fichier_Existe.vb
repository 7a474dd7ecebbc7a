' Added by the tool to a Windows Runtime app that uses Determiner_Fichier_Existe_WinRT.
Imports Windows.Storage

Partial Public Module CyvoLio_WinRTPlugin

    ''' <summary>
    ''' True when fileName exists in the app's local folder. Awaited: the answer; not awaited: the
    ''' task that will hold it.
    ''' </summary>
    Public Async Function FileExists(fileName As String) As Task(Of Boolean)
        Try
            Await ApplicationData.Current.LocalFolder.GetFileAsync(fileName)
            Return True
        Catch ex As IO.FileNotFoundException
            Return False
        End Try
    End Function

End Module

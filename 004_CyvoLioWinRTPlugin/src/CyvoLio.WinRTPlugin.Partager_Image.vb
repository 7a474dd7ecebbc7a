' Added by the tool to a Windows Runtime app that uses Partager_Image (in OnShareRequested).
Imports System.Runtime.CompilerServices
Imports Windows.ApplicationModel.DataTransfer
Imports Windows.Storage
Imports Windows.Storage.Streams

Partial Public Module CyvoLio_WinRTPlugin

    ''' <summary>
    ''' Shares the image fileName of the app's local folder through e's request, under a deferral,
    ''' and gives e back: at once when not awaited ("e = ShareImage(e, f)"), once the image is set
    ''' when awaited.
    ''' </summary>
    Public Function ShareImage(e As DataRequestedEventArgs, fileName As String) As ShareImageOperation
        Return New ShareImageOperation(e, SetImageAsync(e, fileName))
    End Function

    Private Async Function SetImageAsync(e As DataRequestedEventArgs, fileName As String) As Task(Of DataRequestedEventArgs)
        Dim deferral = e.Request.GetDeferral()
        Try
            Dim file = Await ApplicationData.Current.LocalFolder.GetFileAsync(fileName)
            Dim image = RandomAccessStreamReference.CreateFromFile(file)
            e.Request.Data.Properties.Title = file.DisplayName
            e.Request.Data.Properties.Thumbnail = image
            e.Request.Data.SetBitmap(image)
            e.Request.Data.SetStorageItems({file})
        Finally
            deferral.Complete()
        End Try
        Return e
    End Function

    ''' <summary>What ShareImage gives: awaitable, and e itself where it is not awaited.</summary>
    Public Class ShareImageOperation
        Private ReadOnly _e As DataRequestedEventArgs
        Private ReadOnly _task As Task(Of DataRequestedEventArgs)

        Friend Sub New(e As DataRequestedEventArgs, task As Task(Of DataRequestedEventArgs))
            _e = e
            _task = task
        End Sub

        Public Function GetAwaiter() As TaskAwaiter(Of DataRequestedEventArgs)
            Return _task.GetAwaiter()
        End Function

        Public Shared Widening Operator CType(operation As ShareImageOperation) As DataRequestedEventArgs
            Return operation._e
        End Operator
    End Class

End Module

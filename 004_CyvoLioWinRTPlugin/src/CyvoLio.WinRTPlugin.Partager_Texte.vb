' Added by the tool to a Windows Runtime app that uses Partager_Texte (in OnShareRequested).
Imports System.Runtime.CompilerServices
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.DataTransfer

Partial Public Module CyvoLio_WinRTPlugin

    ''' <summary>
    ''' Shares text through e's request (titled with the app's name) and gives e back, awaited
    ''' ("e = Await ShareText(e, t)") or not ("e = ShareText(e, t)").
    ''' </summary>
    Public Function ShareText(e As DataRequestedEventArgs, text As String) As ShareTextOperation
        e.Request.Data.Properties.Title = Package.Current.DisplayName
        e.Request.Data.SetText(text)
        Return New ShareTextOperation(e)
    End Function

    ''' <summary>What ShareText gives: awaitable, and e itself where it is not awaited.</summary>
    Public Class ShareTextOperation
        Private ReadOnly _e As DataRequestedEventArgs

        Friend Sub New(e As DataRequestedEventArgs)
            _e = e
        End Sub

        Public Function GetAwaiter() As TaskAwaiter(Of DataRequestedEventArgs)
            Return Task.FromResult(_e).GetAwaiter()
        End Function

        Public Shared Widening Operator CType(operation As ShareTextOperation) As DataRequestedEventArgs
            Return operation._e
        End Operator
    End Class

End Module

' Stand-ins for small parts of the maker's CyvoLio.SZC library (Transitions, Windows_s.User32,
' WPFDesigner.DesignItem). Not the maker's code.
Namespace CyvoLio.SZC.Transitions

    Public Class TransitionType_Flash
        Public Sub New(flashes As Integer, duration As Integer)
        End Sub
    End Class

    Public Class Transition
        ''' <summary>Plain stand-in: sets the property to the value at once, with no animation.</summary>
        Public Shared Sub run(target As Object, propertyName As String, value As Object, transitionType As TransitionType_Flash)
            target.GetType().GetProperty(propertyName).SetValue(target, value)
        End Sub
    End Class

End Namespace

Namespace CyvoLio.SZC.Windows_s
    ''' <summary>Plain stand-ins for Windows DLL calls that are not here: they do nothing.</summary>
    Public Class User32
        Public Shared Function SetWindowTheme(hWnd As IntPtr, subAppName As String, subIdList As String) As Integer
            Return 0
        End Function

        Public Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As Integer, lParam As Integer) As Integer
            Return 0
        End Function
    End Class
End Namespace

Namespace CyvoLio.SZC.WPFDesigner
    ''' <summary>An object placed on a WPF window of the project.</summary>
    Public Class DesignItem
        Public Property ComponentType As Type
    End Class
End Namespace

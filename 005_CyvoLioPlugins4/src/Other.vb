' Holds the plugin-wide culture and resources: assigning a culture switches the calling thread's
' UI culture and rebuilds RM, which stays Nothing until a non-Nothing culture is first assigned.
Imports System.Resources
Imports System.Threading

Public Module Other

    Private _currentculture As Globalization.CultureInfo
    Public Property CurrentCulture As System.Globalization.CultureInfo
        Get
            Return _currentculture
        End Get
        Set(ByVal value As System.Globalization.CultureInfo)
            _currentculture = value
            ' Assigning Nothing is stored but leaves the thread culture and RM as they were.
            If _currentculture IsNot Nothing Then
                Thread.CurrentThread.CurrentUICulture = _currentculture
                RM = New ResourceManager("CyvoLio.Plugins4.Custom", GetType(ActionForm).Assembly)
            End If
        End Set
    End Property

    Public AppPath As String

End Module

Public Module Variables
    Friend RM As ResourceManager = Nothing
End Module

' Flags an OS whose major version is exactly 6, so any other major version, such as 10, gives
' False.
Namespace Windows
    Friend Class Cores

        Public Shared ReadOnly Property RunningOnWinVistaOr7Or8 As Boolean
            Get
                Return Environment.OSVersion.Version.Major = 6
            End Get
        End Property

    End Class
End Namespace

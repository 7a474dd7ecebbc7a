' Stand-in for the visual programming tool's project model (CyvoLio.SZVB.Projet): the plain
' records the plug-ins read and the host fills. Not the tool's own code.
Namespace CyvoLio.SZVB.Projet

    ''' <summary>A variable of the current project.</summary>
    Public Class Variable
        Public Sub New(name As String, array As Boolean, description As String, group As String, nullAtStart As Boolean)
            Me.Name = name
            Me.Array = array
            Me.Description = description
            Me.Group = group
            Me.NullAtStart = nullAtStart
        End Sub

        Public Property Name As String
        Public Property Array As Boolean
        Public Property Description As String
        Public Property Group As String
        Public Property NullAtStart As Boolean
    End Class

    ''' <summary>A setting of the current project.</summary>
    Public Class Parametre
        Public Property Name As String
        Public Property Array As Boolean
        Public Property Description As String
    End Class

    ''' <summary>A build error reported to the action that produced the faulty line.</summary>
    Public Class Erreur
        Public Enum ErrorType
            [Error] = 0
        End Enum

        Public Property Type As ErrorType
        Public Property ErrorNumber As String
        Public Property ErrorText As String
        Public Property ErrorExplain As String
        Public Property ErrorSolutionExplain As String
    End Class

End Namespace

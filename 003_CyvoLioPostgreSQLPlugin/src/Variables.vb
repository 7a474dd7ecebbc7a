Imports System.Resources

Module Variables

    ''' <summary>
    ''' Strings of the current action. Each action, and each designer's Loaded handler, assigns it
    ''' before use; the forms read it in their Load handler without setting it.
    ''' </summary>
    Public RM As ResourceManager = Nothing

End Module

' Holds RM, a resource manager that each plugin class resets before reading localized strings.
Imports System.Resources

Module Variables

    Public RM As ResourceManager = Nothing

End Module

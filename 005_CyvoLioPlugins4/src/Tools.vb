Imports System.Text.RegularExpressions
Imports CyvoLio.SZVB.Projet

''' <summary>
''' The current project as the tool hands it to the actions: its variables, windows and their
''' controls, settings, title, and the document and function being edited.
''' </summary>
Public Class Tools

    Private ReadOnly _variables As List(Of Variable)
    Private ReadOnly _windows As List(Of Windows.Core.Object)
    Private ReadOnly _controls As List(Of Windows.Core.Object)
    Private ReadOnly _settings As List(Of Parametre)
    Private ReadOnly _projectTitle As String
    Private ReadOnly _documentName As String
    Private ReadOnly _functionName As String

    Private Shared ReadOnly KeyVariable As New Regex("%\((VARIABLE|APPLICATION)=(.*?)\)%")

    ''' <param name="windows">The project's windows, the current one named "Me".</param>
    ''' <param name="controls">The controls of those windows, named like "Me.Video1".</param>
    Public Sub New(variables As List(Of Variable), windows As List(Of Windows.Core.Object), controls As List(Of Windows.Core.Object),
                   settings As List(Of Parametre), projectTitle As String, documentName As String, functionName As String)
        _variables = variables
        _windows = windows
        _controls = controls
        _settings = settings
        _projectTitle = projectTitle
        _documentName = documentName
        _functionName = functionName
    End Sub

    ''' <summary>The project's own list: what is added to it is added to the project.</summary>
    Public Function GetCurrentProjectVariableList() As List(Of Variable)
        Return _variables
    End Function

    ''' <param name="withCurrentWindow">False leaves out the current window ("Me").</param>
    Public Function GetCurrentProjectWindows(withCurrentWindow As Boolean) As List(Of Windows.Core.Object)
        Return _windows.Where(Function(w) withCurrentWindow OrElse w.FullName <> "Me").ToList()
    End Function

    Public Function GetCurrentProjectWindowsControls() As List(Of Windows.Core.Object)
        Return _controls
    End Function

    Public Function GetCurrentProjectSettings() As List(Of Parametre)
        Return _settings
    End Function

    Public Function GetCurrentProjectTitle() As String
        Return _projectTitle
    End Function

    Public Function GetCurrentDocumentName() As String
        Return _documentName
    End Function

    Public Function GetCurrentFunctionName() As String
        Return _functionName
    End Function

    ''' <summary>
    ''' Turns a text typed by the user into a VB expression. With asText, plain text becomes string
    ''' literals joined by &amp; to the key variables; without it (numbers, code), the text stays as
    ''' it is with the key variables put in place. %(VARIABLE=name)% is the variable,
    ''' %(APPLICATION=APPLICATION_PATH)% the application's folder. Nothing or "" gives "" as text and
    ''' Nothing otherwise. The callers' second flag does not change the result.
    ''' </summary>
    ''' <example>"Bonjour %(VARIABLE=nom)%" gives "Bonjour " &amp; nom.</example>
    Public Function TransformKeyVariables(text As String, asText As Boolean, reserved As Boolean) As String
        If String.IsNullOrEmpty(text) Then Return If(asText, """""", "Nothing")
        Dim parts As New List(Of String)
        Dim position = 0
        For Each key As Match In KeyVariable.Matches(text)
            If key.Index > position Then parts.Add(Plain(text.Substring(position, key.Index - position), asText))
            parts.Add(If(key.Groups(1).Value = "VARIABLE", key.Groups(2).Value, "My.Application.Info.DirectoryPath"))
            position = key.Index + key.Length
        Next
        If position < text.Length Then parts.Add(Plain(text.Substring(position), asText))
        Return String.Join(If(asText, " & ", ""), parts)
    End Function

    Private Shared Function Plain(text As String, asText As Boolean) As String
        If Not asText Then Return text
        Return """" & text.Replace("""", """""").Replace(vbCrLf, vbLf).Replace(vbLf, """ & vbCrLf & """) & """"
    End Function

End Class

' Defines a workflow action that assigns one cell value read from a PostgreSQL table to a project
' variable. The constructor sets the display text, the toolbox image and the assemblies the action
' declares. Main and Modify open the settings form: Main opens it blank and Modify fills it from
' the stored state. On OK, both copy Param1 to Param4 and the code-editor state back. GetVBCode
' turns that state into either the user's own snippet or a generated assignment, and ResolveError
' explains compile errors about the target variable named by Param1.
Imports System.IO
Imports System.ComponentModel
Imports System.Resources
Imports System.Threading
Imports System.CodeDom.Compiler
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4


<Designer(GetType(Obtenir_Cellule_Table_PostgreSQL_Designer))> _
Public Class Obtenir_Cellule_Table_PostgreSQL
    Inherits Action

    Sub New()
        ' The UI culture is set before any GetString call, so every resource string below comes
        ' back in the application's chosen culture.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Variables.RM is shared and is also assigned by Main, Modify, ResolveError and the
        ' designer, so each of them resets it to this action's resource set before reading
        ' strings.
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Obtenir_Cellule_Table_PostgreSQL", GetType(Obtenir_Cellule_Table_PostgreSQL).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.get_table_cell
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"
            ' Along with ClassCode the action declares Npgsql, Mono.Security, a fixed System.Data
            ' version, and then every entry of NpgsqlReferences.
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Obtenir_Cellule_Table_PostgreSQL", GetType(Obtenir_Cellule_Table_PostgreSQL).Assembly)
        Using frm As New Obtenir_Cellule_Table_PostgreSQL_Form
            frm.Tools = Tools
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' On OK the snippet is rebuilt from the editor text even when the editor is
                ' unused; GetVBCode returns it only while UseCustomVBCode is True.
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3
                Param4 = frm.Param4
                Return True
            Else
                ' Cancel leaves every stored parameter and the custom code untouched.
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Obtenir_Cellule_Table_PostgreSQL", GetType(Obtenir_Cellule_Table_PostgreSQL).Assembly)
        Using frm As New Obtenir_Cellule_Table_PostgreSQL_Form
            frm.Tools = Tools

            frm.Param1 = Param1
            frm.Param2 = Param2
            frm.Param3 = Param3
            frm.Param4 = Param4

            ' The editor is shown and enabled exactly when custom code was in use, so a customised
            ' action reopens with its code visible.
            frm.CodeEditor_Shown = UseCustomVBCode
            frm.CodeEditor_Used = UseCustomVBCode
            Dim writer As New StringWriter()
            Dim prov As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
            ' CustomVBCode stays Nothing until a form has been accepted once, and then the editor
            ' starts empty; otherwise the stored snippet is turned back into text by the VB
            ' provider.
            If CustomVBCode IsNot Nothing Then
                prov.GenerateCodeFromStatement(CustomVBCode, writer, New CodeGeneratorOptions())
            End If
            ' Closing a StringWriter keeps its buffer, so ToString still returns the generated
            ' text.
            writer.Close()
            frm.CodeEditor_Text = writer.ToString
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3
                Param4 = frm.Param4
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code takes priority; without it, code is produced only when fromFunction is True, and
    ''' Nothing is returned otherwise.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                Dim target As New CodeDom.CodeVariableReferenceExpression(Param1)
                ' The arguments go in the order Param2, Param4, Param3, and only Param3 is
                ' transformed with False as its first flag. With Param1 "x" this yields x =
                ' CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL(Param2, Param4, Param3),
                ' each parameter in its transformed form.
                Return New CodeDom.CodeAssignStatement(target, New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL(" + Tools.TransformKeyVariables(Param2, True, False) + ", " + Tools.TransformKeyVariables(Param4, True, False) + ", " + Tools.TransformKeyVariables(Param3, False, False) + ")"))
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Only Error-type entries with one of the two handled numbers get explanations; every other
    ''' case reaches End Function without a Return and yields False, the Boolean default.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As Erreur, e As EventArgs) As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Obtenir_Cellule_Table_PostgreSQL", GetType(Obtenir_Cellule_Table_PostgreSQL).Assembly)
        If errorToResole.Type = Erreur.ErrorType.Error Then
            ' The explanation is filled in with Param1, but False is returned, so this error is
            ' not marked as resolved.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), {Param1})
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"), {})
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' The scan covers the whole list, and any name match prevents the add below, so
                ' the variable list never gains a second Param1.
                Dim varExisteInProj As Boolean = False
                For Each var In Tools.GetCurrentProjectVariableList
                    If var.Name = Param1 Then
                        varExisteInProj = True
                    End If
                Next
                If Not varExisteInProj Then
                    ' The variable is created from the name alone, with the remaining constructor
                    ' arguments False or Nothing; returning True reports the error as resolved.
                    Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), {Param1})
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), {Param1})
                Return True
            End If
        End If
    End Function

End Class

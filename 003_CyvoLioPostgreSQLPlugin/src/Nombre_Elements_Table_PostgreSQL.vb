' A workflow action that stores the row count of a PostgreSQL table in a project variable. The
' constructor sets its toolbox metadata, voice keywords and the assembly references the generated
' code needs. Main (new action) and Modify (existing action) each open the form and, on OK, store
' Param1 (target variable), Param2 (argument expression) and any hand-written code. GetVBCode
' turns these into an assignment that calls GetRowsCountTable_PostgreSQL. ResolveError fills in
' explanations for two compiler errors and can declare a missing variable.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.ComponentModel
<Designer(GetType(Nombre_Elements_Table_PostgreSQL_Designer))> _
Public Class Nombre_Elements_Table_PostgreSQL
    Inherits Plugins4.Action


    Public Sub New()
        ' The UI culture is set before the ResourceManager is created so GetString returns texts
        ' in the application's chosen language. Every entry point repeats this pair.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Elements_Table_PostgreSQL", GetType(Nombre_Elements_Table_PostgreSQL).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.get_table_rows
            ' Matches GetVBCode, which only produces code when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")

            'Mots Clés
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))


            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            ' These references are added to the build of the generated code. NpgsqlReferences is
            ' appended after the three listed here.
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)

        End With
    End Sub

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Elements_Table_PostgreSQL", GetType(Nombre_Elements_Table_PostgreSQL).Assembly)
        Using frm As New Nombre_Elements_Table_PostgreSQL_Form()
            frm.Tools = Tools
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' The editor text is saved even when custom code is off, so Modify can show it
                ' again.
                UseCustomVBCode = frm.CodeEditor_Used
                ' The editor text is wrapped as a raw snippet statement and is not checked here.
                CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2

                Return True
            End If
        End Using
        Return False
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Elements_Table_PostgreSQL", GetType(Nombre_Elements_Table_PostgreSQL).Assembly)
        Using frm As New Nombre_Elements_Table_PostgreSQL_Form()

            frm.Tools = Tools

            'Affectation des paramètres
            frm.Param1 = Param1
            frm.Param2 = Param2
            ' Both flags follow UseCustomVBCode, so an action saved with custom code reopens with
            ' the editor shown and active.
            frm.CodeEditor_Shown = UseCustomVBCode
            frm.CodeEditor_Used = UseCustomVBCode
            Dim tw As New System.IO.StringWriter()
            ' CustomVBCode can be Nothing before the first save. In that case the editor gets an
            ' empty string.
            If CustomVBCode IsNot Nothing Then
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, tw, New _
                                CodeGeneratorOptions())
            End If
            tw.Close()
            frm.CodeEditor_Text = tw.ToString

            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Return True
            End If
        End Using
        Return False
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        ' When custom code is on, Param1 and Param2 are ignored completely.
        If UseCustomVBCode = True Then
            Return CustomVBCode
        End If
        If fromFunction = True Then
            ' With Param1 "Nb" this gives Nb =
            ' CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL(<Param2 transformed>); Param2
            ' goes in as a raw snippet.
            Return New CodeAssignStatement( _
                        New CodeVariableReferenceExpression(Param1), New _
                    CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ")"))
        Else
            ' Outside a function context the action contributes no code.
            Return Nothing
        End If
    End Function

    Public Overrides Function ResolveError(errorToResole As Erreur, e As System.EventArgs) As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Elements_Table_PostgreSQL", GetType(Nombre_Elements_Table_PostgreSQL).Assembly)
        ' Only entries of type Error are examined. Any other entry leaves the function without an
        ' explicit return, so it yields the Boolean default, False.
        If errorToResole.Type = Erreur.ErrorType.Error Then

            ' The explanation texts are filled in, with Param1 inserted into the first one, but
            ' False is returned, unlike the BC30451 case below.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            End If
            'Variable non déclarée
            If errorToResole.ErrorNumber = "BC30451" Then
                Dim Exists As Boolean = False
                ' A linear scan by exact name. Exists is only a flag, so several matches make no
                ' difference.
                For Each ProjectVariable As Variable In Tools.GetCurrentProjectVariableList
                    If ProjectVariable.Name = Param1 Then
                        Exists = True
                    End If
                Next
                If Not Exists Then
                    ' Declares Param1 as a non-array project variable so the next build can find
                    ' it. Returning True reports the error as handled.
                    Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            End If

            ' Any other error number is left unresolved.
            Return False
        End If
    End Function
End Class

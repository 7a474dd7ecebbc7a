' Exposes the rename-table call as a designer action. The constructor registers toolbox metadata
' and assembly references. Main and Modify run Renommer_Table_PostgreSQL_Form to fill Param1 to
' Param3 and the custom code, and GetVBCode turns that stored state into CodeDom output. Every
' entry point first resets the thread UI culture and Variables.RM, because the resource lookups
' that follow read through that shared field. ResolveError explains two error numbers and may add
' Param1 to the project's variables.
Imports CyvoLio.Plugins4

''' <summary>
''' Designer-linked action that emits a call to CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL,
''' passing Param2 and Param3 as the two arguments and storing the result in Param1 when Param1 is
''' set.
''' </summary>
<System.ComponentModel.Designer(GetType(Renommer_Table_PostgreSQL_Designer))> _
Public Class Renommer_Table_PostgreSQL
    Inherits Action


    Public Sub New()

        MyBase.New()

        ' The UI culture is set before any lookup so that the GetString calls below return text
        ' for Other.CurrentCulture.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Renommer_Table_PostgreSQL", Reflection.Assembly.GetExecutingAssembly())

        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.rename_table
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = Variables.RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    Public Overrides Function Main() As Boolean


        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Renommer_Table_PostgreSQL", Reflection.Assembly.GetExecutingAssembly())


        ' Main opens a fresh form without passing in Param1 to Param3, unlike Modify, which
        ' preloads them.
        Using frm As New Renommer_Table_PostgreSQL_Form
            frm.Tools = Me.Tools

            Dim result As DialogResult = frm.ShowDialog()

            If (result = DialogResult.OK) Then
                ' On OK, CustomVBCode is rebuilt from the editor text even when the editor was not
                ' used; GetVBCode ignores it unless UseCustomVBCode is True.
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3
                Return True
            Else
                ' Cancel leaves the stored parameters and custom code exactly as they were.
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean


        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Renommer_Table_PostgreSQL", Reflection.Assembly.GetExecutingAssembly())

        Using frm As New Renommer_Table_PostgreSQL_Form
            frm.Tools = Me.Tools
            frm.Param1 = Param1
            frm.Param2 = Param2
            frm.Param3 = Param3
            ' The editor opens already shown only when the action was already using custom code.
            frm.CodeEditor_Shown = UseCustomVBCode()
            frm.CodeEditor_Used = UseCustomVBCode()
            Dim sw As New System.IO.StringWriter
            ' With no stored custom code the editor gets an empty string; otherwise the stored
            ' statement is printed back to VB text so it can be edited again.
            If Not CustomVBCode Is Nothing Then
                Dim prov As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                prov.GenerateCodeFromStatement(CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions)
            End If
            sw.Close()
            frm.CodeEditor_Text = sw.ToString

            Dim result As DialogResult = frm.ShowDialog()

            If (result = DialogResult.OK) Then
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code replaces the Param-based output entirely.
        If UseCustomVBCode = True Then
            Return CustomVBCode
        Else
            ' Outside a function no code is produced and Nothing is returned.
            If fromFunction Then
                ' Param1 <> Nothing is also False for an empty string, so an empty Param1 yields
                ' the bare call expression below instead of an assignment.
                If Param1 <> Nothing Then
                    Dim target As New CodeDom.CodeVariableReferenceExpression(Param1)
                    ' For Param1 "ok" this produces: ok =
                    ' CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL(<Param2>, <Param3>).
                    Return (New CodeDom.CodeAssignStatement(target, New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, True, False) & ")")))
                Else
                    ' Without a target the call comes back as a CodeSnippetExpression rather than
                    ' a statement, so callers receive a different CodeObject type than from the
                    ' branch above.
                    Return (New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, True, False) & ")"))
                End If
            Else
                Return (Nothing)
            End If
        End If
    End Function

    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean

        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Renommer_Table_PostgreSQL", Reflection.Assembly.GetExecutingAssembly())

        ' Errors of any other type skip both branches and reach End Function without a Return,
        ' which yields False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30311" Then
                ' Param1 is passed as the format argument; this branch changes nothing in the
                ' project and returns False.
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                Dim VariableExist As Boolean = False
                ' Every variable is compared by exact name with no early exit, and the add below
                ' runs only when no match was found, so Param1 is never added twice.
                For Each Var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList()
                    If Var.Name = Param1 Then
                        VariableExist = True
                    End If
                Next
                If VariableExist = False Then
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                ' This is the only branch that returns True and the only one that changes the
                ' project's variable list.
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class

' Workflow action that assigns to a chosen variable (Param1) the result of
' CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL applied to the expression in Param2. The
' constructor sets the toolbox metadata and the assemblies the generated code needs. Main and
' Modify edit the parameters through Liste_Colonnes_Table_PostgreSQL_Form, and GetVBCode turns
' them into a CodeDom statement. ResolveError explains two compiler errors and can declare a
' missing target variable. Each entry point first resets the culture and reloads the shared
' Variables.RM with this action's resources, because that same field is also assigned elsewhere.
Imports CyvoLio.Plugins4
Imports System.Resources
Imports System.CodeDom
Imports System

<System.ComponentModel.Designer(GetType(Liste_Colonnes_Table_PostgreSQL_Designer))> _
Public Class Liste_Colonnes_Table_PostgreSQL
    Inherits CyvoLio.Plugins4.Action

    Public Sub New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Colonnes_Table_PostgreSQL", GetType(Liste_Colonnes_Table_PostgreSQL).Assembly)

        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")

            .ToolBoxImage = My.Resources.get_table_columns_list

            ' The action is marked usable inside functions but not inside classes, which matches
            ' GetVBCode returning Nothing when it is not called from a function.
            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = Variables.RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            ' These assemblies, together with NpgsqlReferences, are the references listed for the
            ' code this action emits.
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Colonnes_Table_PostgreSQL", GetType(Liste_Colonnes_Table_PostgreSQL).Assembly)

        ' Main starts from an empty form. Only OK copies results back; Cancel leaves the action
        ' untouched and returns False.
        Using form As New Liste_Colonnes_Table_PostgreSQL_Form
            form.Tools = Me.Tools
            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The editor text is always saved as a snippet, even when the editor is not in
                ' use; UseCustomVBCode decides whether GetVBCode returns it.
                Me.UseCustomVBCode = form.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Colonnes_Table_PostgreSQL", GetType(Liste_Colonnes_Table_PostgreSQL).Assembly)

        Using form As New Liste_Colonnes_Table_PostgreSQL_Form
            form.Tools = Me.Tools
            form.Param1 = Me.Param1
            form.Param2 = Me.Param2
            ' The editor is shown, and marked as used, only if custom code was already in effect.
            form.CodeEditor_Shown = Me.UseCustomVBCode
            form.CodeEditor_Used = Me.UseCustomVBCode
            Dim sw As New IO.StringWriter
            ' The stored statement is rendered back to VB text for the editor; with no custom
            ' code, the editor gets an empty string.
            If Not Me.CustomVBCode Is Nothing Then CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CType(Me.CustomVBCode, CodeDom.CodeStatement), sw, New CodeDom.Compiler.CodeGeneratorOptions)
            sw.Close()
            form.CodeEditor_Text = sw.ToString

            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code replaces the generated statement entirely and is returned whatever
        ' fromFunction is.
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                ' With Param1 "Cols", this emits "Cols =
                ' CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL(x)". Here x is Param2 after
                ' Tools.TransformKeyVariables.
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Me.Param1), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL(" & Tools.TransformKeyVariables(Me.Param2, True, False) & ")"))
            Else
                Return Nothing
            End If
        End If
    End Function

    Public Overrides Function ResolveError(ByVal errorToResole As CyvoLio.SZVB.Projet.Erreur, ByVal e As System.EventArgs) As Boolean
        ' These are Visual Basic compiler error numbers: BC30311 is a value that cannot be
        ' converted, BC30451 is a name that is not declared.
        Const ErrorCannotConvert As String = "BC30311"
        Const ErrorNotDeclared As String = "BC30451"

        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Colonnes_Table_PostgreSQL", GetType(Liste_Colonnes_Table_PostgreSQL).Assembly)

        ' Any entry that is not of type Error runs to the end of the function, which in VB returns
        ' False.
        If errorToResole.Type = CyvoLio.SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = ErrorCannotConvert Then
                ' Only the explanations are filled in; returning False reports the error as not
                ' resolved.
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = ErrorNotDeclared Then
                Dim VariableExists As Boolean

                ' VariableExists starts False and is set only on an exact name match with Param1.
                For Each variable As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If variable.Name = Me.Param1 Then
                        VariableExists = True
                    End If
                Next

                ' A missing Param1 is added to the project's variable list, and the check above
                ' keeps a repeat of this error from adding it twice.
                If Not VariableExists = True Then
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))

                End If

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                ' True reports the error as handled once the variable is declared.
                Return True
            Else
                ' Other error numbers get no explanation and stay unresolved.
                Return False
            End If
        End If
    End Function
End Class

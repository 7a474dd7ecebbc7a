' Toolbox action that adds a step calling CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL inside a
' generated function. The constructor sets its display metadata and the assembly references the
' generated code needs. Main creates a step and Modify edits one, both through
' Supprimer_Table_PostgreSQL_Form; each stores the result variable in Param1, the call's argument
' in Param2 and any hand-edited code in CustomVBCode. GetVBCode turns that state into a CodeDom
' object, and ResolveError explains compile errors that involve Param1.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports CyvoLio.SZVB

<Designer(GetType(Supprimer_Table_PostgreSQL_Designer))>
Public Class Supprimer_Table_PostgreSQL
    Inherits Plugins4.Action

    Public Sub New()
        MyBase.New()

        ' Ce code permet de définir la culture d’une application par défaut afin que les chaînes traduites
        ' s’affichent correctement.
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        ' Variables.RM is shared and is reassigned at every entry point, so RM lookups read this
        ' action's resource set whatever set it last.
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Table_PostgreSQL", GetType(Supprimer_Table_PostgreSQL).Assembly)

        DisplayName = RM.GetString("DisplayName")
        Description = RM.GetString("Description")
        Category = RM.GetString("Category")
        ToolBoxImage = My.Resources.Resources.delete_table
        ' The action is offered only inside functions, which matches GetVBCode returning Nothing
        ' when fromFunction is False.
        CompatibleClass = False
        CompatibleFonctions = True

        FileHelp = RM.GetString("Help_File")

        Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
        Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

        ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

        References.Add("Npgsql.dll")
        References.Add("Mono.Security.dll")
        References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        References.AddRange(NpgsqlReferences)
    End Sub

    Public Overrides Function Main() As Boolean
        ' Ce code permet de définir la culture d’une application par défaut afin que les chaînes traduites
        ' s’affichent correctement.
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Table_PostgreSQL", GetType(Supprimer_Table_PostgreSQL).Assembly)

        ' Using disposes the form on either outcome; on Cancel the action is left unchanged and
        ' False is returned.
        Using myForm As New Supprimer_Table_PostgreSQL_Form()

            myForm.Tools = Tools

            If myForm.ShowDialog = DialogResult.OK Then

                UseCustomVBCode = myForm.CodeEditor_Used
                ' The editor text is stored as a snippet even when the editor is not used, so
                ' Modify can show it again. GetVBCode returns it only when UseCustomVBCode is
                ' True.
                CustomVBCode = New CodeSnippetStatement(myForm.CodeEditor_Text)
                Param1 = myForm.Param1
                Param2 = myForm.Param2
                Return True
            Else
                Return False
            End If

        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        ' Ce code permet de définir la culture d’une application par défaut afin que les chaînes traduites
        ' s’affichent correctement.
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Table_PostgreSQL", GetType(Supprimer_Table_PostgreSQL).Assembly)

        ' The form is preloaded with the current parameters and editor state, so OK edits the
        ' existing step instead of starting empty.
        Using myForm As New Supprimer_Table_PostgreSQL_Form()
            myForm.Tools = Tools
            myForm.Param1 = Param1
            myForm.Param2 = Param2
            myForm.CodeEditor_Shown = UseCustomVBCode
            myForm.CodeEditor_Used = UseCustomVBCode

            Dim wr As New IO.StringWriter()

            ' Rendering a CodeSnippetStatement through the VB provider writes its text back out,
            ' so saved custom code returns to the editor; with no saved code the editor starts
            ' empty.
            If CustomVBCode IsNot Nothing Then
                Dim prov = CodeDomProvider.CreateProvider("VB")
                prov.GenerateCodeFromStatement(CustomVBCode, wr, New CodeGeneratorOptions)
            End If

            wr.Close()
            myForm.CodeEditor_Text = wr.ToString


            If myForm.ShowDialog = DialogResult.OK Then

                UseCustomVBCode = myForm.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(myForm.CodeEditor_Text)
                Param1 = myForm.Param1
                Param2 = myForm.Param2
                Return True
            Else
                Return False
            End If

        End Using
    End Function

    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code takes priority whenever UseCustomVBCode is set, regardless of fromFunction.
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                ' An empty Param1 counts as Nothing and gives a bare call. For example, Param1
                ' "res" yields res = CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL(...) with the
                ' transformed table name.
                If Param1 <> Nothing Then
                    Return New CodeAssignStatement(New CodeVariableReferenceExpression(Param1), New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL(" + Tools.TransformKeyVariables(Param2, True, False) + ")"))
                Else
                    Return New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL(" + Tools.TransformKeyVariables(Param2, True, False) + ")")
                End If
            Else
                Return Nothing
            End If
        End If
    End Function

    Public Overrides Function ResolveError(ByVal errorToResole As Projet.Erreur, ByVal e As System.EventArgs) As Boolean

        ' Ce code permet de définir la culture d’une application par défaut afin que les chaînes traduites
        ' s’affichent correctement.
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Table_PostgreSQL", GetType(Supprimer_Table_PostgreSQL).Assembly)

        ' Only entries of type Error are handled; other types return Nothing, which as a Boolean
        ' is False. Error entries with any other number fall through and also yield False.
        If errorToResole.Type = Projet.Erreur.ErrorType.Error Then
            ' BC30311 (a value that cannot be converted to the needed type) is only explained,
            ' with Param1 in the message, and False reports it as not fixed.
            If errorToResole.ErrorNumber = "BC30311" Then

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))

                Return False

            ElseIf errorToResole.ErrorNumber = "BC30451" Then

                ' BC30451 (name not declared) is fixed by declaring Param1 as a project variable
                ' when none has that name, and then True is returned. The loop checks every
                ' existing variable, so a duplicate is never added.
                Dim exist As Boolean
                For Each var As Projet.Variable In Tools.GetCurrentProjectVariableList()
                    If var.Name = Param1 Then
                        exist = True
                    End If
                Next
                If Not exist Then
                    Tools.GetCurrentProjectVariableList.Add(New Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)

                Return True

            End If
        Else
            Return Nothing
        End If
    End Function

End Class

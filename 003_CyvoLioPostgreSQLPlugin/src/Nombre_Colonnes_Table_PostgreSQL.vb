' Defines a workflow action that stores the column count returned by
' CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL in a project variable. The constructor
' sets the toolbox metadata, voice words and assembly references for the generated code. Main and
' Modify both open the same form, which fills Param1 (target variable), Param2 (call argument) and
' optional hand-written code; they change the action only when the form returns OK. GetVBCode
' turns that state into a CodeDom statement, and ResolveError explains compile errors about Param1
' and can repair them. Each entry point sets the UI culture and then rebuilds RM before it reads
' strings.
Imports CyvoLio.Plugins4

''' <summary>
''' The Designer attribute links this action to the WPF designer class that draws it on the workflow
''' canvas.
''' </summary>
<System.ComponentModel.Designer(GetType(Nombre_Colonnes_Table_PostgreSQL_Designer))> _
Public Class Nombre_Colonnes_Table_PostgreSQL

    Inherits Action

#Region "Fonctions de base"

    Public Sub New()

        'Les ressources de langage.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' The culture is set before RM is built, so the GetString calls below return text in the
        ' user's language.
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Colonnes_Table_PostgreSQL", GetType(Nombre_Colonnes_Table_PostgreSQL).Assembly)

        With Me

            .DisplayName = RM.GetString("DisplayName") 'Je recupere le nom de l'action dans les ressources.
            .Description = RM.GetString("Description") 'Je recupere la description de l'action dans les ressources.
            .Category = RM.GetString("Category") 'Je recupere la categorie de l'action dans les ressources.
            .ToolBoxImage = My.Resources.get_table_columns_list
            .CompatibleClass = False
            ' Only function context is marked compatible, which matches GetVBCode: it emits code
            ' only when fromFunction is True.
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File") 'Je defini le fichier d'aide de l'action.

            'Mots des dictionnaires de reconnaissance vocale.
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            'Modules de code.
            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            'Références.
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            ' The NpgsqlReferences entries are appended after the fixed references above.
            .References.AddRange(NpgsqlReferences)

        End With

    End Sub

    ''' <summary>
    ''' Creates a new action, so the form starts with no parameters. Cancel leaves every field as it
    ''' was and returns False.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        'Les ressources de langage.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Colonnes_Table_PostgreSQL", GetType(Nombre_Colonnes_Table_PostgreSQL).Assembly)

        Using FonctionForm As New Nombre_Colonnes_Table_PostgreSQL_Form
            FonctionForm.Tools = Tools
            If FonctionForm.ShowDialog = DialogResult.OK Then
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                ' The snippet is rebuilt from the editor text even when the editor was not used;
                ' only UseCustomVBCode decides whether GetVBCode returns it.
                CustomVBCode = New CodeDom.CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Param1 = FonctionForm.Param1
                Param2 = FonctionForm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Edits an existing action. The form is preloaded with the current parameters, and the stored
    ''' custom statement is turned back into editor text.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        'Les ressources de langage.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Colonnes_Table_PostgreSQL", GetType(Nombre_Colonnes_Table_PostgreSQL).Assembly)

        Using FonctionForm As New Nombre_Colonnes_Table_PostgreSQL_Form
            FonctionForm.Tools = Tools
            FonctionForm.Param1 = Param1
            FonctionForm.Param2 = Param2
            FonctionForm.CodeEditor_Shown = UseCustomVBCode
            FonctionForm.CodeEditor_Used = UseCustomVBCode

            ' When CustomVBCode is Nothing, nothing is written, so the editor opens empty.
            Dim stb As New System.IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, stb, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            stb.Close()

            FonctionForm.CodeEditor_Text = stb.ToString

            If FonctionForm.ShowDialog = DialogResult.OK Then
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Param1 = FonctionForm.Param1
                Param2 = FonctionForm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Without custom code, this emits "Param1 =
    ''' CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL(x)", where x is Param2 after
    ''' TransformKeyVariables. With Param1 "n", the target is n.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        'Si le code a été defini personnalise par l'utilisateur, on envoi ce code.
        If UseCustomVBCode Then Return CustomVBCode

        ' Outside function context no statement is produced, so the caller gets Nothing.
        If fromFunction Then
            Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1),
            New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ")"))

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Handles two VB compiler errors: BC30311 (a value of one type cannot be converted to another)
    ''' and BC30451 (a name is not declared). Returns True only when it has changed the project.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean

        'Declaration de variables.
        Dim VariableExists As Boolean

        'Les ressources de langage.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Colonnes_Table_PostgreSQL", GetType(Nombre_Colonnes_Table_PostgreSQL).Assembly)


        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then

            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format((Globalization.CultureInfo.InvariantCulture), RM.GetString("Error_Explain_BC30311"), {Param1})
                errorToResole.ErrorSolutionExplain = String.Format((Globalization.CultureInfo.InvariantCulture), RM.GetString("Error_Solution_Explain_BC30311"))
                ' BC30311 is only explained, with Param1 inserted into the message; nothing is
                ' changed, so the result is False.
                Return False

            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                'On verifie si une variable a été selectionée.
                For Each item In Tools.GetCurrentProjectVariableList
                    ' A match sets the flag but the loop still runs through the whole variable
                    ' list.
                    If item.Name = Param1 Then VariableExists = True
                Next

                'Si non on ajoute une variable au projet.
                If VariableExists = False Then
                    ' An undeclared Param1 is added to the project as a new variable, so that
                    ' BC30451 is gone on the next build.
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If

                'On informe l'utilisateur.
                errorToResole.ErrorExplain = String.Format((Globalization.CultureInfo.InvariantCulture), RM.GetString("Error_Explain_BC30451"), {Param1})
                errorToResole.ErrorSolutionExplain = String.Format((Globalization.CultureInfo.InvariantCulture), RM.GetString("Error_Solution_Explain_BC30451"), {Param1})
                ' True reports that the project was changed to clear the error.
                Return True

            End If
            ' Any other error number gives False, and a non-Error type falls through to the
            ' default result, which is also False.
            Return False
        End If
    End Function

#End Region

End Class

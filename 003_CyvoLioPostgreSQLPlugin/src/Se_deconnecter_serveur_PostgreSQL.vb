Imports CyvoLio.Plugins4

''' <summary>
''' Links this action to the box shown in the workflow designer.
''' </summary>
<System.ComponentModel.Designer(GetType(Se_deconnecter_serveur_PostgreSQL_Designer))>
Public Class Se_deconnecter_serveur_PostgreSQL

    Inherits Plugins4.Action

    ''' <summary>
    ''' Initialise une nouvelle instance de cette action.
    ''' </summary>
    ''' <remarks>Les propriétés de cette actions sont remplies grâces aux fichiers .resx</remarks>
    Public Sub New()
        'Changement de la culture courrante
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Chargement du ResourceManager
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_deconnecter_serveur_PostgreSQL", GetType(Se_deconnecter_serveur_PostgreSQL).Assembly)

        ' The culture is set before these strings are read, so they come in the user's language;
        ' Main, Modify and ResolveError reload the ResourceManager for the same reason.
        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")

            .ToolBoxImage = My.Resources.disconnect

            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = Variables.RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            ' Assemblies the compiled program needs for the helper class named in ClassCode.
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    ''' <summary>
    ''' Ajout d'une commande VB.Net
    ''' </summary>
    ''' <returns>True si une commande est ajoutée, false sinon.</returns>
    Public Overrides Function Main() As Boolean
        'Changement de la culture courrante
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Chargement du ResourceManager
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_deconnecter_serveur_PostgreSQL", GetType(Se_deconnecter_serveur_PostgreSQL).Assembly)

        Using form As New Se_deconnecter_serveur_PostgreSQL_Form
            form.Tools = Tools
            If form.ShowDialog = DialogResult.OK Then
                UseCustomVBCode = form.CodeEditor_Used

                ' The editor text is stored even when the editor was not used; GetVBCode reads it
                ' only when UseCustomVBCode is True.
                CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)
                Param1 = form.Param1

                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Modification des paramètres
    ''' </summary>
    ''' <returns>True si les paramètres ont étés modifiés, false sinon</returns>
    Public Overrides Function Modify() As Boolean
        'Changement de la culture courrante
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Chargement du ResourceManager
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_deconnecter_serveur_PostgreSQL", GetType(Se_deconnecter_serveur_PostgreSQL).Assembly)

        Using form As New Se_deconnecter_serveur_PostgreSQL_Form
            form.Tools = Tools
            form.Param1 = Param1
            ' The code editor opens already shown only if custom code was in use before.
            form.CodeEditor_Shown = UseCustomVBCode
            form.CodeEditor_Used = UseCustomVBCode

            'Pour l'éditeur de code
            Dim sw As New IO.StringWriter
            ' A new action has no custom code yet, so the editor opens empty.
            If CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions)
            End If
            sw.Close()
            form.CodeEditor_Text = sw.ToString

            If form.ShowDialog = DialogResult.OK Then
                UseCustomVBCode = form.CodeEditor_Used

                CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)
                Param1 = form.Param1

                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Retourne le code VB
    ''' </summary>
    ''' <param name="fromFunction">Si le code voulu est un retour de fonction, il faut <paramref name="fromFunction"></paramref> à true, false sinon.</param>
    ''' <returns>Le code VB de cette action.</returns>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject
        ' When custom code is in use it replaces the generated code entirely, whatever
        ' fromFunction is, so the variable choice has no effect.
        If UseCustomVBCode Then Return CustomVBCode

        If fromFunction Then
            ' In VB a String equals Nothing when it is empty, so both Nothing and "" take the Else
            ' branch.
            If Param1 <> Nothing Then
                ' With a variable chosen, the result is stored in it: for Param1 = "res" this
                ' gives res = CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL().
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()"))
            Else
                ' With no variable, the call is emitted alone and its result is discarded.
                Return New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()")
            End If
        End If

        ' Outside a function return, this action produces no code.
        Return Nothing

    End Function

    ''' <summary>
    ''' Gestion des erreurs renvoyées par le compilateur de VB.
    ''' </summary>
    ''' <param name="errorToResole">Erreur à résoudre.</param>
    ''' <returns>True si l'erreur peut être résolue automatiquement, false sinon.</returns>
    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean
        'Changement de la culture courrante
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Chargement du ResourceManager
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_deconnecter_serveur_PostgreSQL", GetType(Se_deconnecter_serveur_PostgreSQL).Assembly)

        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30311" Then
                ' BC30311 is only explained, with Param1 inserted in the message; returning False
                ' leaves the fix to the user.
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_" & errorToResole.ErrorNumber), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_" & errorToResole.ErrorNumber))

                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' BC30451 is fixed by declaring the variable named by Param1 in the project, and
                ' only if no variable of that name exists yet, so no duplicate is added.
                Dim VariableExist As Boolean = False
                For Each Var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If Var.Name = Param1 Then
                        VariableExist = True
                    End If
                Next

                If VariableExist = False Then Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_" & errorToResole.ErrorNumber), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_" & errorToResole.ErrorNumber), Param1)

                ' True reports the error as fixed automatically.
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

End Class

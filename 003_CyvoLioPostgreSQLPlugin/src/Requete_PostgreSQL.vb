Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.ComponentModel

''' <summary>
''' The workflow designer displays this action through Requete_PostgreSQL_Designer.
''' </summary>
<Designer(GetType(Requete_PostgreSQL_Designer))>
Public Class Requete_PostgreSQL
    Inherits Action


    Sub New()

        ' The culture must be set before the ResourceManager is created and queried, because
        ' GetString picks translations from CurrentUICulture. Every entry point repeats this
        ' because any of them may be the first to run on the current thread.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture    'Définir la culture pour l'interface avec la culture définie par la configuration du logiciel hôte de commande SZVB
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Requete_PostgreSQL", GetType(Requete_PostgreSQL).Assembly)       'Ressource qui contient les traductions
        With Me     'Configuration de l'action dans SZVB
            .DisplayName = RM.GetString("DisplayName")      'Titre de la commande
            .Description = RM.GetString("Description")      'Nom de la commande
            .Category = RM.GetString("Category")        'Catégorie de la commande
            .ToolBoxImage = My.Resources.run_request     'Image de la commande
            .CompatibleClass = False        'Pas compatible avec les classes
            .CompatibleFonctions = True     'Compatible avec les fonctions
            .FileHelp = RM.GetString("Help_File")       'Fichier d'aide pour la commande
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))     'Ajouter la commande au dictionnaire du logiciel hôte de commande SZVB pour la reconnaissance vocale
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))     'Ajouter la commande au dictionnaire du logiciel hôte de commande SZVB pour la reconnaissance vocale
            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With

    End Sub

    ''' <summary>
    ''' Configures a newly placed action. Returns True only when the dialog closes with OK. On any
    ''' other result the action's settings are left untouched.
    ''' </summary>
    Public Overrides Function Main() As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture    'Définir la culture pour l'interface avec la culture définie par la configuration du logiciel hôte de commande SZVB
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Requete_PostgreSQL", GetType(Requete_PostgreSQL).Assembly)     'Ressource qui contient les traductions
        Using MyForm As New Requete_PostgreSQL_Form
            MyForm.Tools = Me.Tools     'Instancier les outils
            If MyForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then  'Ouverture de la fenêtre de configuration de la commande
                'La commande a été configurée
                Me.UseCustomVBCode = MyForm.CodeEditor_Used 'Utiliser le code personnalisé
                ' The snippet is stored even when the code editor was not used, so CustomVBCode
                ' always holds the last editor text. GetVBCode returns it only while
                ' UseCustomVBCode is True.
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(MyForm.CodeEditor_Text)   'Code modifié par l'utilisateur
                Me.Param1 = MyForm.Param1
                Me.Param2 = MyForm.Param2
                Return True
            Else    'Fenêtre de configuration de la commande fermée par l'utilisateur
                Return False
            End If
        End Using

    End Function

    ''' <summary>
    ''' Works like Main, but the form is first loaded with the current parameters and code, so the
    ''' user edits the existing settings instead of starting over.
    ''' </summary>
    Public Overrides Function Modify() As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture    'Définir la culture pour l'interface avec la culture définie par la configuration du logiciel hôte de commande SZVB
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Requete_PostgreSQL", GetType(Requete_PostgreSQL).Assembly)     'Ressource qui contient les traductions
        Using MyForm As New Requete_PostgreSQL_Form
            MyForm.Tools = Me.Tools     'Instancier les outils
            MyForm.Param1 = Me.Param1       'Transmettre les paramètres de la commande
            MyForm.Param2 = Me.Param2       'Transmettre les paramètres de la commande
            ' The code editor opens already visible whenever custom code was in use.
            MyForm.CodeEditor_Shown = Me.UseCustomVBCode
            MyForm.CodeEditor_Used = Me.UseCustomVBCode 'Indiquer si l'utilisateur a modifié le code à l'éditeur de code
            Dim sw As New System.IO.StringWriter
            ' CustomVBCode stays Nothing until the dialog has been confirmed once. In that case
            ' the editor starts empty.
            If Me.CustomVBCode IsNot Nothing Then   'Resettage du code de la commande à l'état d'origine
                ' For a snippet statement the VB provider writes the stored text back unchanged,
                ' so the editor shows exactly what was saved.
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions)
            End If
            sw.Close()
            MyForm.CodeEditor_Text = sw.ToString
            If MyForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then  'Ouverture de la fenêtre de configuration de la commande
                'La commande a été configurée
                Me.UseCustomVBCode = MyForm.CodeEditor_Used  'Utiliser le code personnalisé
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(MyForm.CodeEditor_Text)    'Code modifié par l'utilisateur
                Me.Param1 = MyForm.Param1
                Me.Param2 = MyForm.Param2
                Return True
            Else    'Fenêtre de configuration de la commande fermée par l'utilisateur
                Return False
            End If
        End Using

    End Function

    ''' <summary>
    ''' Custom code takes precedence whether or not fromFunction is set. Default code is produced
    ''' only for a function context; anywhere else Nothing is returned.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject

        If UseCustomVBCode = True Then  'Utiliser le code VB personnalisé
            Return CustomVBCode
        Else    'Utiliser le code VB par défaut
            If fromFunction = True Then 'La commande est paramétrée depuis une fonction
                'Configurer le code à ajouter au projet pour la commande lorsqu'elle est exécutée par une fonction
                If Param1 <> Nothing Then
                    ' Param1 is a variable name. With Param1 = "Result" this gives Result =
                    ' CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(...), whose argument is
                    ' Param2 after TransformKeyVariables, inserted as raw code text. An empty
                    ' Param1 compares equal to Nothing and takes the other branch.
                    Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Me.Param1), New System.CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(" + Tools.TransformKeyVariables(Param2, True, False) + ")"))
                Else
                    ' Without a target variable the call stands alone and its result is discarded.
                    Return New System.CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(" + Tools.TransformKeyVariables(Param2, True, False) + ")")
                End If
            Else
                Return Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns True only when the error was acted on by declaring a variable. For BC30311 the
    ''' explanation is filled in but False is returned, and runtime errors are left alone.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As Erreur, e As System.EventArgs) As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture    'Définir la culture pour l'interface avec la culture définie par la configuration du logiciel hôte de commande SZVB
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Requete_PostgreSQL", GetType(Requete_PostgreSQL).Assembly)        'Ressource qui contient les traductions


        Select Case errorToResole.Type
            Case Erreur.ErrorType.Error   'Erreur de compilation
                Select Case errorToResole.ErrorNumber
                    Case "BC30311"  'Le texte a été trouvé, mais il était d'un type incompatible
                        ' The template text follows the UI culture. InvariantCulture only affects
                        ' how the arguments are formatted, here Param1 as {0}.
                        errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), New Object() {Param1})
                        errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"), New Object() {})
                        Return False
                    Case "BC30451" 'La variable n'est pas déclarée. Du fait de l'absence d'association de types de données à des noms de variable, le type de l'élément concerné doit être explicitement déclaré.
                        ' Param1 is declared only if no project variable already has that name, so
                        ' resolving the same error twice does not add a duplicate.
                        Dim found As Boolean = False
                        For Each V As Variable In Tools.GetCurrentProjectVariableList
                            If V.Name = Param1 Then
                                found = True
                            End If
                        Next
                        If found = False Then
                            Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                        End If
                        errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), New Object() {Param1})
                        errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), New Object() {Param1})
                        ' The project's variable list was changed, so the error is reported as
                        ' handled.
                        Return True
                    Case Else
                        Return False
                End Select
            Case Else   'Erreur d'exécution
                Return False
        End Select

    End Function

End Class

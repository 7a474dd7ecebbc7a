Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet.Erreur
Imports CyvoLio.SZVB.Projet
Imports System.Activities.Presentation.Metadata
Imports System.ComponentModel.Design
Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' Links this action to its canvas designer.
''' </summary>
<System.ComponentModel.Designer(GetType(Statut_PostgreSQL_Designer))>
Public Class Statut_PostgreSQL
    Inherits Action
    ''' <summary>
    ''' CompatibleClass False and CompatibleFonctions True match GetVBCode, which only produces code
    ''' when called from a function.
    ''' </summary>
    Public Sub New() 'Constructeur
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Statut_PostgreSQL", GetType(Statut_PostgreSQL).Assembly) 'Definition de la ressource localisation
        'Mise en place des propriétés de l'action
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.connexion_status
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog is confirmed; on cancel the action's properties are left
    ''' untouched.
    ''' </summary>
    Public Overrides Function Main() As Boolean 'Initialisation initiale de l'action
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Statut_PostgreSQL", GetType(Statut_PostgreSQL).Assembly) 'Definition de la ressource localisation
        ' Initialisation de la formulaire de création
        Using Form As New Statut_PostgreSQL_Form()
            Form.Tools = Tools
            If Form.ShowDialog() = DialogResult.OK Then
                'Remplissage des propriétés de l'action
                UseCustomVBCode = Form.CodeEditor_Used
                ' CustomVBCode is always replaced, even when the editor was not used; GetVBCode
                ' only returns it while UseCustomVBCode is True.
                CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean 'Modification de l'action par l'utilisateur
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Statut_PostgreSQL", GetType(Statut_PostgreSQL).Assembly) 'Definition de la ressource localisation
        ' Initialisation de la formulaire de création
        Using Form As New Statut_PostgreSQL_Form()
            Form.Tools = Tools
            'Transmission des propriétés initiales à la formulaire
            Form.Param1 = Param1
            ' Both flags come from UseCustomVBCode, so the code editor reopens in the state it was
            ' left in.
            Form.CodeEditor_Shown = UseCustomVBCode
            Form.CodeEditor_Used = UseCustomVBCode
            'Mise en place du code
            Dim Writer As New IO.StringWriter()
            ' CustomVBCode is Nothing until the action has been confirmed once; the editor then
            ' starts empty.
            If CustomVBCode IsNot Nothing Then
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, Writer, New CodeGeneratorOptions())
            End If
            ' StringWriter keeps its text after Close, so ToString still returns the generated
            ' code.
            Writer.Close()
            Form.CodeEditor_Text = Writer.ToString
            'Ouverture de le formulaire
            If Form.ShowDialog() = DialogResult.OK Then
                'Remplissage des propriétés de l'action
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code takes precedence. Otherwise, with Param1 "Etat", this gives Etat =
    ''' CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL(). Outside a function nothing is
    ''' generated.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        If UseCustomVBCode = True Then
            Return CustomVBCode
        Else
            If fromFunction = True Then
                Return New CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1),
                New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL()"))
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the error was fixed here, by adding the missing variable; other
    ''' errors only get their explanation text, if any, and return False.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As Erreur, e As EventArgs) As Boolean
        'Initialisation des variables
        Dim VariableExists As Boolean = False
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Statut_PostgreSQL", GetType(Statut_PostgreSQL).Assembly) 'Definition de la ressource localisation
        If errorToResole.Type = ErrorType.Error Then 'Si l'erreur est une erreur de traduction
            ' Nothing is changed automatically for this error; only the explanation is filled in.
            If errorToResole.ErrorNumber = "BC30311" Then 'Si l'erreur est de type variable non initialisée
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            End If
            If errorToResole.ErrorNumber = "BC30451" Then 'Si l'erreur est de type variable non trouvée
                For Each Var In Tools.GetCurrentProjectVariableList()
                    If Var.Name = Param1 Then
                        VariableExists = True
                    End If
                Next
                If VariableExists = False Then
                    ' The variable is added only when no variable of that name exists, so
                    ' resolving twice adds no duplicate. It is created as a non-array variable,
                    ' matching the designer's list.
                    Tools.GetCurrentProjectVariableList().Add(New Variable(Param1, False, Nothing, Nothing, False)) ' Ajout de la variable
                End If

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            End If
            Return False
        Else
            Return False
        End If
    End Function
End Class

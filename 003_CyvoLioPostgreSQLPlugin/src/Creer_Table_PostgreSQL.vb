Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

''' <summary>
''' Links this action to the WPF designer shown in the workflow view.
''' </summary>
<ComponentModel.Designer(GetType(Creer_Table_PostgreSQL_Designer))>
Public Class Creer_Table_PostgreSQL
    Inherits CyvoLio.Plugins4.Action

    Sub New()
        MyBase.New()

        'Spécifie la culture par défaut :
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Charge la ResourceManager pour obtenir des traductions :
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Table_PostgreSQL", GetType(Creer_Table_PostgreSQL).Assembly)

        Me.DisplayName = RM.GetString("DisplayName")

        Me.Description = RM.GetString("Description")

        Me.Category = RM.GetString("Category")

        'Spécifie la toolbox icon
        Me.ToolBoxImage = My.Resources.create_table

        'True s'il y a des class en commun dans tous les fichiers du projet
        Me.CompatibleClass = False

        'True si VB compatible avec les fonctions 
        Me.CompatibleFonctions = True

        'Ajoute une aide associée à cette action
        Me.FileHelp = RM.GetString("Help_File")

        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

        'Si vous avez besoin d'utiliser des class ou d'importer des Namespace, spécifiez le chemin de la class ici :
        Me.ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

        'Si vous devez utiliser des dll créez un dossier "References" puis obliger de le mettre sur l'application et les partager vous aurez juste à spécifier son nom ici :
        Me.References.Add("Npgsql.dll")
        Me.References.Add("Mono.Security.dll")
        Me.References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        Me.References.AddRange(NpgsqlReferences)
    End Sub

    ''' <summary>
    ''' Affiche votre interface homme machine lorsque l'action est ajouté
    ''' </summary>
    ''' <returns>Si cette fonction renvois false, c'est une erreur et l'action n'est pas ajouté</returns>
    ''' <remarks></remarks>
    Public Overrides Function Main() As Boolean
        ' The culture and ResourceManager are set again here, as in New, before the form is shown.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Table_PostgreSQL", GetType(Creer_Table_PostgreSQL).Assembly)
        Using form As New Creer_Table_PostgreSQL_Form()
            form.Tools = Me.Tools
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                ' CustomVBCode is always overwritten, even when the editor is not used. GetVBCode
                ' reads it only when UseCustomVBCode is True.
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2
                Me.Param3 = form.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Modifie votre interface homme machine lorsque l'action est modifié
    ''' </summary>
    ''' <returns>Si cette fonction renvois false, c'est une erreur et l'action n'est pas modifié</returns>
    ''' <remarks></remarks>
    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Table_PostgreSQL", GetType(Creer_Table_PostgreSQL).Assembly)
        Using form As New Creer_Table_PostgreSQL_Form()
            'On met les paramètres actuels sur le form:
            form.Tools = Me.Tools
            form.Param1 = Me.Param1
            form.Param2 = Me.Param2
            form.Param3 = Me.Param3
            form.CodeEditor_Shown = Me.UseCustomVBCode
            form.CodeEditor_Used = Me.UseCustomVBCode
            'Génération du code VB pour mettre à jours la vue du développeur:
            Dim sw As New IO.StringWriter
            ' Without stored custom code, the editor starts with empty text.
            If Me.CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Me.CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            form.CodeEditor_Text = sw.ToString
            'Affichage du form :
            If form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2
                Me.Param3 = form.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Transforme l'action (sous format de string) en code propre au language de programmation (ici VB)
    ''' </summary>
    ''' <param name="fromFunction">Indique si l'action est appelé par une fonction (Donc si le langage le permet, on pourra utilisé Return ...)</param>
    ''' <returns>Le code en string (En mode textbox)</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        ' Hand-written code replaces the generated call entirely, so Param1 to Param3 are not used
        ' here.
        If UseCustomVBCode Then 'Si le codeur veut modifier le code manuellement
            Return Me.CustomVBCode
        End If
        ' Code is only generated when called from a function. Otherwise Nothing is returned.
        If fromFunction Then
            Dim columnNames As String = Nothing
            Dim columnTypes As String = Nothing
            ' In VB, comparing a string with Nothing treats "" as equal, so an empty Param3 is
            ' skipped as well.
            If Param3 <> Nothing Then
                ' Param3 holds entries separated by ";", each written as "name|type". Entries
                ' without "|" are skipped, and any text after a second "|" is ignored. For
                ' "id|integer;nom|text" the names become id, nom (passed through
                ' TransformKeyVariables) and the types become the string literals "integer",
                ' "text".
                For Each line As String In Param3.Split(";"c)
                    If line.Contains("|") Then
                        ' Column names go through TransformKeyVariables as expressions, while
                        ' types are copied into quotes as typed.
                        columnNames &= Tools.TransformKeyVariables(line.Split("|")(0), True, True) & ", "
                        columnTypes &= """" & line.Split("|")(1) & """, "
                    End If
                Next
            End If
            ' The trailing ", " is stripped. If no entry had "|", both strings stay Nothing and
            ' each generated list is written with empty braces, "{}".
            If columnNames <> Nothing Then columnNames = columnNames.TrimEnd(" "c).TrimEnd(","c)
            If columnTypes <> Nothing Then columnTypes = columnTypes.TrimEnd(" "c).TrimEnd(","c)
            ' When a variable is chosen in Param2, the result of CreateNewTable_PostgreSQL is
            ' assigned to it. Otherwise the call is emitted as a bare statement and its result is
            ' dropped.
            If Param2 <> Nothing Then
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param2), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(" & Tools.TransformKeyVariables(Param1, True, False) & ", New System.Collections.Generic.List(Of String)({" & columnNames & "}), New System.Collections.Generic.List(Of String)({" & columnTypes & "}))"))
            Else
                Return New CodeDom.CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(" & Tools.TransformKeyVariables(Param1, True, False) & ", New System.Collections.Generic.List(Of String)({" & columnNames & "}), New System.Collections.Generic.List(Of String)({" & columnTypes & "}))")
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Si cela est possible résolve l'erreur
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        'Spécifie la culture par défaut :
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Charge la ResourceManager pour obtenir des traductions :
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Table_PostgreSQL", GetType(Creer_Table_PostgreSQL).Assembly)

        ' Errors of any other type fall through, and the function returns False, the Boolean
        ' default.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.[Error] Then
            If errorToResole.ErrorNumber = "BC30311" Then 'Type incompatible : 'x' en 'y'. 
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param2)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                ' This error is only explained, not resolved, so False is returned.
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then 'La variable 'x' n'est pas déclarée. 
                'Vérifier qu'elle n'existe pas dans le projet
                Dim VariableExists As Boolean
                For Each variable In Tools.GetCurrentProjectVariableList()
                    If variable.Name = Param2 Then
                        VariableExists = True
                    End If
                Next
                ' Param2 is added as a project variable only when no existing variable has that
                ' name, so repeated calls add no duplicate.
                If Not VariableExists Then
                    'La créer si elle n'existe pas
                    Tools.GetCurrentProjectVariableList().Add(New SZVB.Projet.Variable(Param2, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param2)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param2)
                Return True
            Else
                Return False
            End If
        End If
    End Function

End Class

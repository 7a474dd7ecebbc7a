' Defines a workflow action that uses a modal form to collect parameters for a call to
' CyvoLio_PostgreSQLPlugin.Connect_PostgreSQL, then emits that call as VB code. Main fills a fresh
' form. Modify first loads the stored Param values and any custom code into the form. Both copy
' the form's values back only when the dialog ends with OK. GetVBCode turns the stored values into
' a CodeDom call, or returns the user's own code instead. ResolveError explains two compile errors
' and can declare a missing project variable.
Option Strict On
Option Explicit On
Option Infer Off
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB
Imports System.ComponentModel
Imports System.Activities.Presentation

''' <summary>
''' The Designer attribute attaches the WPF designer class from the companion file, which mirrors
''' Param2 to Param5, Param7 and Param8 in its controls.
''' </summary>
<Designer(GetType(Se_connecter_serveur_PostgreSQL_Designer))> Public Class Se_connecter_serveur_PostgreSQL
    Inherits CyvoLio.Plugins4.Action


    Public Sub New()
        ' The UI culture is set before the resource manager is built, so every RM.GetString below
        ' returns text in the culture that Other.CurrentCulture holds. Main, Modify, ResolveError
        ' and the designer repeat this pair on whatever thread calls them.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_connecter_serveur_PostgreSQL", GetType(Se_connecter_serveur_PostgreSQL).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")

            .Description = RM.GetString("Description")

            .Category = RM.GetString("Category")

            .ToolBoxImage = My.Resources.connect

            ' These flags match GetVBCode, which emits code only when fromFunction is True.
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

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_connecter_serveur_PostgreSQL", GetType(Se_connecter_serveur_PostgreSQL).Assembly)

        ' The Using block disposes the form however the dialog ends. On any result other than OK,
        ' nothing on the action changes and False is returned.
        Using F As New Se_connecter_serveur_PostgreSQL_Form
            'On transfert les données utiles du projet
            F.Tools = Tools

            If F.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                Me.UseCustomVBCode = F.CodeEditor_Used

                ' CustomVBCode is overwritten on every OK, even when the editor is unused, so it
                ' holds the editor's last text. GetVBCode returns it only while UseCustomVBCode is
                ' True.
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(F.CodeEditor_Text)

                ' Param1 is stored but not passed to Connect_PostgreSQL; it is used only in the
                ' BC30456 explanation.
                Me.Param1 = F.Param1

                Me.Param2 = F.Param2

                Me.Param3 = F.Param3

                Me.Param4 = F.Param4

                Me.Param5 = F.Param5

                Me.Param6 = F.Param6

                Me.Param7 = F.Param7

                Me.Param8 = F.Param8

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_connecter_serveur_PostgreSQL", GetType(Se_connecter_serveur_PostgreSQL).Assembly)

        Using F As New Se_connecter_serveur_PostgreSQL_Form
            'On transfert les données utiles du projet
            F.Tools = Tools

            'Il faut mettre à jour les variables si on a déjà choisi une action
            F.Param1 = Param1

            F.Param2 = Param2

            F.Param3 = Param3

            F.Param4 = Param4

            F.Param5 = Param5

            F.Param6 = Param6

            F.Param7 = Param7

            F.Param8 = Param8

            ' The editor starts open exactly when custom code is active.
            F.CodeEditor_Shown = UseCustomVBCode

            F.CodeEditor_Used = UseCustomVBCode

            ' The stored statement is turned back into text by the VB CodeDomProvider, so the
            ' editor shows what was saved last. With no stored statement, the editor gets an empty
            ' string. ToString still works after Close because the StringWriter keeps its buffer.
            Dim sw As New IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CType(CustomVBCode, CodeDom.CodeStatement), sw, New CodeDom.Compiler.CodeGeneratorOptions)
            End If
            sw.Close()
            F.CodeEditor_Text = sw.ToString
            If F.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                Me.UseCustomVBCode = F.CodeEditor_Used

                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(F.CodeEditor_Text)

                Me.Param1 = F.Param1

                Me.Param2 = F.Param2

                Me.Param3 = F.Param3

                Me.Param4 = F.Param4

                Me.Param5 = F.Param5

                Me.Param6 = F.Param6

                Me.Param7 = F.Param7

                Me.Param8 = F.Param8

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        'Retourne le code VB associé à cette action

        If UseCustomVBCode Then
            ' Custom code replaces the generated call entirely, whatever fromFunction is.
            Return Me.CustomVBCode
        Else

            If fromFunction Then

                ' Argument order is Param2, Param3, Param4, Param5, Param8, then Param6. Each text
                ' parameter goes through Tools.TransformKeyVariables and is inserted as a raw
                ' snippet, so the result must already be valid VB source. Param6 alone goes
                ' through CBool and becomes a literal True or False; CBool throws if it cannot
                ' convert the value.
                Dim myexpression As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_PostgreSQLPlugin"), "Connect_PostgreSQL",
                                                                                     New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True)),
                                                                                     New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param3, True, True)),
                                                                                     New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param4, True, True)),
                                                                                     New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param5, True, True)),
                                                                                     New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param8, True, True)),
                                                                                     New CodeDom.CodePrimitiveExpression(CBool(Param6)))

                ' For a String, = Nothing is also true for an empty string, so the designer's
                ' blank first combo entry produces a bare call. A name such as Result produces the
                ' statement Result = CyvoLio_PostgreSQLPlugin.Connect_PostgreSQL(...).
                If Param7 = Nothing Then

                    'Renvoie simplement l'expression sans assignement si aucune variable de retour n'a été donné
                    Return myexpression

                Else

                    'Construit une instruction d'assignement
                    Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param7), myexpression)
                End If
            Else
                ' Outside a function, this action emits no code.
                Return Nothing
            End If
        End If
    End Function

    Public Overrides Function ResolveError(errorToResole As CyvoLio.SZVB.Projet.Erreur, e As EventArgs) As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_connecter_serveur_PostgreSQL", GetType(Se_connecter_serveur_PostgreSQL).Assembly)

        ' Only entries of ErrorType.Error are handled, and the explanation texts are formatted
        ' with the invariant culture.
        If errorToResole.Type = Projet.Erreur.ErrorType.Error Then
            'Traitement des erreurs spécifiques pour cette action
            If errorToResole.ErrorNumber = "BC30456" Then
                'BC30456 : Le module CyvoLio.PostgreSQLPlugin n'a pas de membre appelé 'Connect_PostgreSQL'
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30456"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30456"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                'BC30451: 'Result' n'est pas déclarée. Il est peut-être inaccessible en raison de son niveau de protection.

                'On récupére le nom de la variable inconnue
                Dim key As String = errorToResole.ErrorText.Split(CChar("'"))(1)

                ' The key is the text between the first two apostrophes of ErrorText. For 'Result'
                ' n'est pas déclarée, the split gives "", "Result", " n" and so on, so the key is
                ' Result. ErrorText needs at least one apostrophe, or index 1 is out of range.
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), key)
                Dim VariableExists As Boolean = False
                Dim Create As Boolean = False
                ' The loop checks every project variable without stopping early, and only records
                ' whether one has exactly the key's name.
                For Each v As Projet.Variable In Tools.GetCurrentProjectVariableList()
                    If v.Name = key Then
                        VariableExists = True
                    End If
                Next
                If VariableExists = False Then
                    ' A missing name is declared by adding it to the project's variable list, and
                    ' True then reports the error as resolved. If the name already exists, nothing
                    ' is added and False comes back with the alternative solution text.
                    Tools.GetCurrentProjectVariableList.Add(New Projet.Variable(key, False, Nothing, Nothing, False))
                    Create = True
                End If
                If Create Then
                    errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), key)
                    Return True
                Else
                    errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451_1"))
                    Return False
                End If

            Else
                'Renvoie False si aucune correction d'erreur n'a été possible
                Return False
            End If
        Else

        End If
    End Function

End Class

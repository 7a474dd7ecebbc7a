' An automation action that produces one Visual Basic statement: it assigns to the variable named
' in Param2 a new List(Of Object) built from the Elements of the variable named in Param1. When
' the user has switched on the code editor, it produces the user's own statement instead. Main (on
' creation) and Modify (on edit) open Obtenir_Liste_Noeuds_XML_Form, and on OK copy back both
' names, the custom-code flag and the code text. GetVBCode turns that state into CodeDom, and
' ResolveError adjusts the parameters for two compiler error numbers. Every entry point first
' resets the UI culture and the shared Variables.RM, because the form and the designer read their
' strings from Variables.RM.
Imports System.CodeDom
Imports System.ComponentModel
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

<Designer(GetType(Obtenir_Liste_Noeuds_XML_Designer))> _
Public Class Obtenir_Liste_Noeuds_XML
    Inherits Plugins4.Action

    Public Sub New()


        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        ' The culture is set before the resource manager is created, so the display name,
        ' description and category below are read in the current plugin culture.
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Liste_Noeuds_XML", GetType(Obtenir_Liste_Noeuds_XML).Assembly)

        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.Obtenir_Liste_Noeuds_XML
            ' The action is offered inside functions and not inside classes, which matches
            ' GetVBCode emitting code only when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = Variables.RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

            ' The emitted statement reads the Elements member, so the compiled project needs this
            ' assembly reference.
            .References.Add("System.Xml.Linq, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        End With
    End Sub

#Region "FONCTIONS OPENPAD"

    Public Overrides Function Main() As Boolean

        'Affichage des fenetres de demande
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Liste_Noeuds_XML", GetType(Obtenir_Liste_Noeuds_XML).Assembly)

        ' Using disposes the dialog once its values have been copied back, whichever button closed
        ' it.
        Using Autom_Fenetre As Obtenir_Liste_Noeuds_XML_Form = New Obtenir_Liste_Noeuds_XML_Form
            Autom_Fenetre.Tools = Me.Tools
            If Autom_Fenetre.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                'Modification des données de la fonction
                UseCustomVBCode = Autom_Fenetre.CodeEditor_Used
                ' The snippet is replaced on every OK, even when the editor is unused, but
                ' GetVBCode returns it only while UseCustomVBCode is True.
                CustomVBCode = New CodeDom.CodeSnippetStatement(Autom_Fenetre.CodeEditor_Text)

                Me.Param1 = Autom_Fenetre.Param1
                Me.Param2 = Autom_Fenetre.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Liste_Noeuds_XML", GetType(Obtenir_Liste_Noeuds_XML).Assembly)

        'Affichage des fenetres de demande
        Using Autom_Fenetre As Obtenir_Liste_Noeuds_XML_Form = New Obtenir_Liste_Noeuds_XML_Form

            'Changement des données dans la fenetre
            Autom_Fenetre.Param1 = Me.Param1
            Autom_Fenetre.Param2 = Me.Param2

            ' The editor is shown and ticked only if custom code was already in use, so a plain
            ' action reopens in parameter mode.
            Autom_Fenetre.CodeEditor_Shown = UseCustomVBCode
            Autom_Fenetre.CodeEditor_Used = UseCustomVBCode
            Autom_Fenetre.Tools = Me.Tools
            Dim CodeWriter As New System.IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                ' The stored statement is written back to VB source text to refill the editor;
                ' when no statement has been stored, the editor gets an empty string.
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(DirectCast(CustomVBCode, CodeStatement), CodeWriter, New CodeDom.Compiler.CodeGeneratorOptions)
            End If
            CodeWriter.Close()
            Autom_Fenetre.CodeEditor_Text = CodeWriter.ToString

            If Autom_Fenetre.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                'Modification des données de la fonction
                UseCustomVBCode = Autom_Fenetre.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(Autom_Fenetre.CodeEditor_Text)

                Me.Param1 = Autom_Fenetre.Param1
                Me.Param2 = Autom_Fenetre.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject

        'POUR VB
        If UseCustomVBCode Then

            'CODE PERSONNALISÉ
            Return CustomVBCode
        Else

            ' Example: with Param1 "doc" and Param2 "liste" the result is liste = New
            ' System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of
            ' Object)(doc.Elements)). Param1 is pasted into the snippet as raw text, so it must
            ' already be a valid expression.
            If fromFunction Then
                Return New System.CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Me.Param2), New System.CodeDom.CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(" & Me.Param1 & ".Elements))"))
            Else
                ' Outside a function no statement is produced for this action.
                Return Nothing
            End If
        End If
    End Function

    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As System.EventArgs) As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Liste_Noeuds_XML", GetType(Obtenir_Liste_Noeuds_XML).Assembly)

        'Si l'erreur provoque une erreur dans le code
        If errorToResole.Type = Erreur.ErrorType.Error Then

            ' For this error, each %(VARIABLE=name)% token that names an array variable is removed
            ' from both parameters before the explanation texts are filled.
            If errorToResole.ErrorNumber = "BC30452" Then
                For Each variable As Variable In Me.Tools.GetCurrentProjectVariableList
                    If variable.Array Then
                        ' In VB, comparing a String with Nothing treats Nothing as "", so empty
                        ' and null parameters both skip the Replace.
                        If Me.Param1 <> Nothing Then
                            Me.Param1 = Me.Param1.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If

                        If Me.Param2 <> Nothing Then
                            Me.Param2 = Me.Param2.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                    End If
                Next

                ' A parameter emptied by the removal becomes a single space. For example, Param1
                ' "%(VARIABLE=tab)%", where tab is an array, becomes "" and then " ".
                If Me.Param1 = Nothing Then
                    Me.Param1 = " "
                End If

                If Me.Param2 = Nothing Then
                    Me.Param2 = " "
                End If

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"))
                ' True reports that the action itself was changed for this error.
                Return True
            ElseIf errorToResole.ErrorNumber = "BC32017" Then
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"))
                ' For this number only the explanation texts are filled, and False reports that
                ' the parameters were left as they were.
                Return False
            Else
                Return False
            End If
        Else
            ' Anything other than an Error-type entry is not handled.
            Return False
        End If
    End Function

#End Region

End Class

Imports System.Resources
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Activities.Presentation.Metadata
Imports System.Reflection
Imports CyvoLio.Plugins4
Imports System.Globalization
Imports System.Threading
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4.Other
Imports CyvoLio.Plugins4.Tools
Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' Ties this action to Ajouter_Commande_Volet_Designer in the workflow designer.
''' </summary>
<Designer(GetType(Ajouter_Commande_Volet_Designer))> _
Public Class Ajouter_Commande_Volet
    Inherits CyvoLio.Plugins4.Action

    Public Sub New()
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        ' The UI culture is set first so the resource strings come out in the chosen language.
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Ajouter_Commande_Volet", GetType(Ajouter_Commande_Volet).Assembly)

        'Defines properties values
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.ajouter_commande_volet
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .TargetCompatibility = Compatibility.All
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1")) 'ajouter vos expression
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1")) 'ajouter vos expressions
        End With
    End Sub

    ''' <summary>
    ''' The generated code uses e.Request.ApplicationCommands, so the action is accepted only in the
    ''' ApplicationEvents document inside OnCommandsRequested. Elsewhere a message is shown and
    ''' False returned.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Ajouter_Commande_Volet", GetType(Ajouter_Commande_Volet).Assembly)

        'Check if the action code can be added in this function
        If Tools.GetCurrentDocumentName() = "ApplicationEvents" AndAlso Tools.GetCurrentFunctionName() = "OnCommandsRequested" Then
            'Displays a personnalized dialog to the user
            Using New_Dialog As New Ajouter_Commande_Volet_Form
                'Define properties values for this form
                New_Dialog.Tools = Tools

                'Display the form and check if the user has clicked on the OK button
                If New_Dialog.ShowDialog = DialogResult.OK Then
                    'Updates the action properties from form properties
                    UseCustomVBCode = New_Dialog.CodeEditor_Used
                    CustomVBCode = New CodeSnippetStatement(New_Dialog.CodeEditor_Text)

                    'Place here all variables to copy from the form to the action.

                    Param1 = New_Dialog.Param1
                    ' Param2 is the name of the handler that follows AddressOf in the generated
                    ' code.
                    Param2 = New_Dialog.Param2
                    Return True
                Else
                    Return False
                End If
            End Using
        Else
            'Display this message if the action is not in the good location
            MsgBox(RM.GetString("NotGoodPlace"), MsgBoxStyle.Information)
            Return False
        End If
    End Function

    Public Overrides Function Modify() As Boolean
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Ajouter_Commande_Volet", GetType(Ajouter_Commande_Volet).Assembly)

        'Displays a personnalized dialog to the user
        Using New_Dialog As New Ajouter_Commande_Volet_Form
            'Define properties values for this form
            New_Dialog.Tools = Tools

            'Place here all variables to copy from the action to the form.

            New_Dialog.Param1 = Param1
            ' Both parameters must be copied into the form before ShowDialog, or it opens on its
            ' defaults.
            New_Dialog.Param2 = Param2

            ' The editor is shown on reopening only if custom code was in use.
            New_Dialog.CodeEditor_Shown = UseCustomVBCode
            New_Dialog.CodeEditor_Used = UseCustomVBCode
            Dim sw As New System.IO.StringWriter
            ' CustomVBCode is Nothing until the dialog has been confirmed once, and then the
            ' editor text is empty.
            If CustomVBCode IsNot Nothing Then Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeGeneratorOptions())
            sw.Close()
            New_Dialog.CodeEditor_Text = sw.ToString

            'Display the form and check if the user has clicked on the OK button
            If New_Dialog.ShowDialog = DialogResult.OK Then
                'Updates the action properties from form properties
                UseCustomVBCode = New_Dialog.CodeEditor_Used
                ' The editor text is stored even while unused, and GetVBCode returns it only if
                ' UseCustomVBCode is True.
                CustomVBCode = New CodeSnippetStatement(New_Dialog.CodeEditor_Text)

                'Place here all variables to copy from the form to the action.

                Param1 = New_Dialog.Param1
                Param2 = New_Dialog.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code takes precedence. Otherwise code is produced only inside a function, and at
    ''' class level the result is Nothing.
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            ' Param2 goes in as written, without TransformKeyVariables, so it must be a bare
            ' method name. Param2 "OnAbout" gives "AddressOf OnAbout".
            If fromFunction Then
                'return the code statement ( ex: me.text=variable1) here
                'TransformKeyVariables will convert your variable in the good syntax for the execution
                Return New CodeSnippetExpression("e.Request.ApplicationCommands.Add(New Windows.UI.ApplicationSettings.SettingsCommand(" & Tools.TransformKeyVariables(Param1, True, True) & ", " & Tools.TransformKeyVariables(Param1, True, True) & ", AddressOf " & Param2 & "))")
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only for the BC error numbers it explains, and False for all others.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        'This function allow you to Resolve a specific error or thaking an action on it.

        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Ajouter_Commande_Volet", GetType(Ajouter_Commande_Volet).Assembly)

        ' Errors of another type than Error reach End Function and return False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then 'Operator '&' is not defined for type 'String' and 'Integer'. You don't put correctly your variable in the code.
                'Delete all fantome variable
                ' Strips every array variable's marker from both parameters. For an array named
                ' tab, "%(VARIABLE=tab)%" is removed.
                For Each v In Tools.GetCurrentProjectVariableList
                    If v.Array Then
                        ' A parameter that is Nothing or "" fails this test and is skipped.
                        If Param1 <> Nothing Then Param1 = Param1.Replace("%(VARIABLE=" & v.Name & ")%", Nothing)
                        If Param2 <> Nothing Then Param2 = Param2.Replace("%(VARIABLE=" & v.Name & ")%", Nothing)
                    End If
                Next
                ' A single space replaces an emptied parameter, so neither is left empty after the
                ' cleanup.
                If Param1 = Nothing Then Param1 = " "
                If Param2 = Nothing Then Param2 = " "
                'End of delete section
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                Return True
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param5)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))
                Return True
            Else
                'no error in your action => false
                Return False
            End If
        End If

    End Function
End Class

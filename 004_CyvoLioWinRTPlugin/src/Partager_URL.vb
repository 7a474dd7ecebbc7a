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
''' The Designer attribute makes the workflow designer show Partager_URL_Designer for this action,
''' and that view reads Param1 from it.
''' </summary>
<Designer(GetType(Partager_URL_Designer))> _
Public Class Partager_URL
    Inherits CyvoLio.Plugins4.Action

    Public Sub New()
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        ' The UI culture is set first so that every RM.GetString below returns text in the chosen
        ' language.
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_URL", GetType(Partager_URL).Assembly)

        'Defines properties values
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.partager_texte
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
    ''' Main runs when the action is first placed. The generated code uses e.Request.Data, so it is
    ''' only accepted inside a function named OnShareRequested. Elsewhere a message is shown and
    ''' False returned, and True comes back only when the dialog is confirmed with OK.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_URL", GetType(Partager_URL).Assembly)

        'Check if the action code can be added in this function
        If Tools.GetCurrentFunctionName() = "OnShareRequested" Then
            'Displays a personnalized dialog to the user
            Using New_Dialog As New Partager_URL_Form
                'Define properties values for this form
                New_Dialog.Tools = Tools

                'Display the form and check if the user has clicked on the OK button
                If New_Dialog.ShowDialog = DialogResult.OK Then
                    'Updates the action properties from form properties
                    UseCustomVBCode = New_Dialog.CodeEditor_Used
                    ' The editor text is kept even when custom code is not in use, but GetVBCode
                    ' returns it only while UseCustomVBCode is True.
                    CustomVBCode = New CodeSnippetStatement(New_Dialog.CodeEditor_Text)

                    'Place here all variables to copy from the form to the action.

                    Param1 = New_Dialog.Param1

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

    ''' <summary>
    ''' Modify reopens the dialog on the current values. The action's properties are assigned only
    ''' after OK, so Cancel leaves the action as it was.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_URL", GetType(Partager_URL).Assembly)

        'Displays a personnalized dialog to the user
        Using New_Dialog As New Partager_URL_Form
            'Define properties values for this form
            New_Dialog.Tools = Tools

            'Place here all variables to copy from the action to the form.

            New_Dialog.Param1 = Param1

            ' The editor is shown on reopening only if custom code was in use, so an action with
            ' generated code reopens on its form fields.
            New_Dialog.CodeEditor_Shown = UseCustomVBCode
            New_Dialog.CodeEditor_Used = UseCustomVBCode
            Dim sw As New System.IO.StringWriter
            ' CustomVBCode is Nothing until a dialog has been confirmed once, and then the editor
            ' starts empty. ToString still returns the text after Close.
            If CustomVBCode IsNot Nothing Then Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeGeneratorOptions())
            sw.Close()
            New_Dialog.CodeEditor_Text = sw.ToString

            'Display the form and check if the user has clicked on the OK button
            If New_Dialog.ShowDialog = DialogResult.OK Then
                'Updates the action properties from form properties
                UseCustomVBCode = New_Dialog.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(New_Dialog.CodeEditor_Text)

                'Place here all variables to copy from the form to the action.

                Param1 = New_Dialog.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code always takes precedence. Otherwise code is produced only inside a function, and
    ''' at class level the result is Nothing, in line with CompatibleClass = False.
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            ' The snippet is inserted as text without being checked, so whatever Param1 becomes
            ' must form a valid Uri argument.
            If fromFunction Then
                'return the code statement ( ex: me.text=variable1) here
                'TransformKeyVariables will convert your variable in the good syntax for the execution
                Return New CodeSnippetExpression("e.Request.Data.SetUri(New Uri(" & Tools.TransformKeyVariables(Param1, True, True) & "))")
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only for the compiler error numbers it explains. Any other number, or an error
    ''' that is not of type Error, gives False.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        'This function allow you to Resolve a specific error or thaking an action on it.

        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_URL", GetType(Partager_URL).Assembly)

        ' Errors of another type than Error reach End Function and return the Boolean default, False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then 'Operator '&' is not defined for type 'String' and 'Integer'. You don't put correctly your variable in the code.
                'Delete all fantome variable
                ' Removes the markers of array variables from Param1. For an array named tab,
                ' "x%(VARIABLE=tab)%" becomes "x".
                For Each v In Tools.GetCurrentProjectVariableList
                    If v.Array Then
                        ' In VB, comparing with Nothing treats "" the same as Nothing, so an empty
                        ' Param1 is skipped.
                        If Param1 <> Nothing Then Param1 = Param1.Replace("%(VARIABLE=" & v.Name & ")%", Nothing)
                    End If
                Next
                ' A single space stands in for an emptied Param1, so it is never left empty after
                ' the cleanup.
                If Param1 = Nothing Then Param1 = " "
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

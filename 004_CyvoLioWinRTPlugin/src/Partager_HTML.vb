' Defines an editor action that adds a share step to a WinRT app's OnShareRequested handler and
' sets the shared data to HTML. Main creates the step through Partager_HTML_Form, and Modify
' reopens that form filled with the saved state. On OK, both copy Param1, UseCustomVBCode and
' CustomVBCode back from the form. GetVBCode later turns that state into a CodeDom object: either
' the user's edited code or a SetHtmlFormat call built from Param1. ResolveError rewrites Param1
' or fills explanation texts for two compiler error numbers.
Imports System
Imports System.Activities
Imports System.Activities.Presentation.PropertyEditing
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Forms
Imports System.Windows.Markup
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet


''' <summary>
''' The Designer attribute links this action to Partager_HTML_Designer for design-time display.
''' </summary>
<System.ComponentModel.Designer(GetType(Partager_HTML_Designer))>
Public Class Partager_HTML
    Inherits Plugins4.Action

#Region "Constructor"
    ''' <summary>
    ''' The UI culture is set before the ResourceManager is built so every RM.GetString below
    ''' returns strings for Plugins4.Other.CurrentCulture.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_HTML", GetType(Partager_HTML).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.partager_texte
            ' The action is offered inside functions but not at class level, and Main narrows this
            ' further to a single handler.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .TargetCompatibility = Plugins4.Action.Compatibility.WinRT
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
        End With
    End Sub
#End Region

#Region "Main"
    Public Overrides Function Main() As Boolean
        ' Main, Modify and ResolveError each repeat the culture and RM setup, because GetString
        ' reads the calling thread's UI culture at lookup time.
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_HTML", GetType(Partager_HTML).Assembly)

        ' The generated code uses the handler's e.Request, so the action is only accepted inside
        ' OnShareRequested. Anywhere else the user gets a message and False cancels the insertion.
        If Tools.GetCurrentFunctionName = "OnShareRequested" Then
            Using Form As New Partager_HTML_Form
                Form.Tools = Tools
                If Form.ShowDialog = Global.System.Windows.Forms.DialogResult.OK Then
                    UseCustomVBCode = Form.CodeEditor_Used
                    ' Editor text is stored even when UseCustomVBCode is False, so Modify can show
                    ' it again later.
                    CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                    Param1 = Form.Param1
                    Return True
                Else
                    Return False
                End If
            End Using
        Else
            MsgBox(RM.GetString("NotGoodPlace"), MsgBoxStyle.Information)
            Return False
        End If


    End Function
#End Region

#Region "Modify"
    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_HTML", GetType(Partager_HTML).Assembly)

        Using Form As New Partager_HTML_Form()
            Form.Tools = Tools

            ' The form is filled from the current state, so Cancel leaves the action unchanged and
            ' OK replaces all three values together.
            Form.Param1 = Param1
            Form.CodeEditor_Shown = UseCustomVBCode
            Form.CodeEditor_Used = UseCustomVBCode
            Dim sw As New System.IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                ' Turns the stored statement back into VB text for the editor. For a snippet
                ' statement this is its own text, so what the user typed survives the round trip.
                ' With no stored code the editor gets an empty string.
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeGeneratorOptions)
            End If
            ' Closing a StringWriter keeps its buffer, so ToString still returns the generated
            ' text.
            sw.Close()
            Form.CodeEditor_Text = sw.ToString()

            If Form.ShowDialog = Global.System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Return True
            Else
                Return False
            End If
        End Using


    End Function
#End Region

#Region "GetVBCode"
    Public Overrides Function GetVBCode(fromFunction As Boolean) As Global.System.CodeDom.CodeObject


        ' Custom code replaces Param1 entirely. Otherwise, if Param1 transforms to X, the result
        ' is the expression e.Request.Data.SetHtmlFormat(X). Outside a function nothing is
        ' generated.
        If UseCustomVBCode Then
            Return CustomVBCode
        ElseIf fromFunction Then
            Return New CodeSnippetExpression("e.Request.Data.SetHtmlFormat(" & Tools.TransformKeyVariables(Param1, True, True) & ")")
        End If

        Return Nothing


    End Function
#End Region

#Region "ResolveError"
    Public Overrides Function ResolveError(errorToResole As Erreur, e As EventArgs) As Boolean
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_HTML", GetType(Partager_HTML).Assembly)


        ' Only entries of type Error with one of the two handled numbers are answered; everything
        ' else reaches the final Return Nothing, which converts to False.
        If errorToResole.Type = Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then
                ' Removes from Param1 every %(VARIABLE=name)% placeholder that names an array
                ' variable. For example, with array variable T, "a%(VARIABLE=T)%b" becomes "ab".
                ' Placeholders for non-array variables stay.
                For Each variable As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If variable.Array = True Then
                        If Param1 <> Nothing Then
                            Param1 = Param1.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                    End If
                Next
                ' VB treats Nothing and "" as equal here, so if stripping emptied Param1 it is set
                ' to a single space and stays non-empty.
                If Param1 = Nothing Then Param1 = " "
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                Return True
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' Param5 is passed as the format argument of this explanation string.
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param5)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))
                Return True
            End If
        End If

        Return Nothing

    End Function
#End Region
End Class

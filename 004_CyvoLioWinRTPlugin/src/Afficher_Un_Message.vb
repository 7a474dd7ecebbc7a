Imports CyvoLio.SZVB

''' <summary>
''' Shows a message box in a Windows Runtime app: Param1 is the title, Param2 the message, Param3
''' the button labels joined by ";" and Param4 the optional variable that receives the clicked
''' label.
''' </summary>
Public Class Afficher_Un_Message
    Inherits CyvoLio.Plugins4.Action

    ''' <summary>
    ''' RM is a shared field, so the constructor loads this action's resources into it before
    ''' reading the display strings.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Afficher_Un_Message", GetType(Afficher_Un_Message).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Resources.Afficher_Un_Message
            ' Marks the action as compatible with functions but not with classes. GetVBCode
            ' likewise produces code only when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.WinRT
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
            .ClassCode = "CyvoLio.WinRTPlugin.Afficher_Un_Message.vb"
        End With
    End Sub

    ''' <summary>
    ''' Called when the action is first placed; the async box starts checked.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        ' Each entry point reloads RM, since another action may have replaced it after the
        ' constructor ran.
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Afficher_Un_Message", GetType(Afficher_Un_Message).Assembly)

        Using frm As New Afficher_Un_Message_Form()
            frm.Tools = Me.Tools
            ' A new step starts out asynchronous. Modify shows the saved IsAsync instead.
            frm.Async_CheckBox_Visible = True
            frm.Async_CheckBox_Checked = True
            If frm.ShowDialog() = DialogResult.OK Then
                ' The editor text is stored even when it is not used. UseCustomVBCode decides
                ' whether GetVBCode returns it.
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Me.IsAsync = frm.Async_CheckBox_Checked
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2
                Me.Param3 = frm.Param3
                Me.Param4 = frm.Param4
                Return True
            Else
                ' On cancel nothing is copied back, and False is returned.
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Afficher_Un_Message", GetType(Afficher_Un_Message).Assembly)

        Using frm As New Afficher_Un_Message_Form()
            frm.Tools = Me.Tools
            ' The saved values are handed to the form before ShowDialog, so the dialog opens with
            ' the step's current settings.
            frm.Param1 = Me.Param1
            frm.Param2 = Me.Param2
            frm.Param3 = Me.Param3
            frm.Param4 = Me.Param4
            ' The editor opens already shown when the step last used custom code.
            frm.CodeEditor_Shown = Me.UseCustomVBCode
            frm.CodeEditor_Used = Me.UseCustomVBCode
            frm.Async_CheckBox_Visible = True
            frm.Async_CheckBox_Checked = Me.IsAsync

            Dim sw As New IO.StringWriter()
            ' The stored code is turned back into text for the editor; for the snippet statement
            ' stored on OK, that text is the snippet as typed. With no stored code, the editor
            ' gets an empty string.
            If Me.CustomVBCode IsNot Nothing Then
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CType(Me.CustomVBCode, System.CodeDom.CodeStatement), sw, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            frm.CodeEditor_Text = sw.ToString()

            ' Copies back the same way as Main, so a cancel leaves the step exactly as it was.
            If frm.ShowDialog() = DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Me.IsAsync = frm.Async_CheckBox_Checked
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2
                Me.Param3 = frm.Param3
                Me.Param4 = frm.Param4
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' The same call as the form's refresh: "choix = Await CyvoLio_WinRTPlugin.ShowMessageSync(message,
    ''' titre, "OK;Annuler")", or the bare call when no variable is chosen.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code replaces the generated call entirely, including the async choice.
        If Me.UseCustomVBCode Then
            Return Me.CustomVBCode
        End If
        If fromFunction Then
            ' The Await keyword is placed in front of the type name, so the generator writes
            ' "Await CyvoLio_WinRTPlugin.ShowMessageSync(...)".
            Dim awaitString = If(Me.IsAsync, "Await ", "")
            ' The message (Param2) comes before the title (Param1), followed by the ";"-joined
            ' button labels.
            Dim InvokeExpression As New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeTypeReferenceExpression(awaitString & "CyvoLio_WinRTPlugin"), "ShowMessageSync",
                New System.CodeDom.CodeSnippetExpression(Me.Tools.TransformKeyVariables(Me.Param2, True, True)),
                New System.CodeDom.CodeSnippetExpression(Me.Tools.TransformKeyVariables(Me.Param1, True, True)),
                New System.CodeDom.CodeSnippetExpression(Me.Tools.TransformKeyVariables(Me.Param3, True, True)))
            ' An empty or Nothing Param4, which VB compares as equal, gives the bare call
            ' expression.
            If Me.Param4 = "" Then
                Return InvokeExpression
            End If
            Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Me.Param4), InvokeExpression)
        End If
        ' No code is produced outside a function.
        Return Nothing
    End Function

    ''' <summary>
    ''' BC30452: the array variables' tokens are removed from the title and the message. BC30451: a name of
    ''' the title, the message, the buttons or the result variable is not declared.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As Projet.Erreur, e As EventArgs) As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Afficher_Un_Message", GetType(Afficher_Un_Message).Assembly)

        ' Only the Error type is handled; any other type falls through to False.
        If errorToResole.Type = Projet.Erreur.ErrorType.Error Then
            ' Tokens of array variables are removed from the title and the message. For example,
            ' Param1 "Total %(VARIABLE=tab)%", with tab an array, becomes "Total ".
            If errorToResole.ErrorNumber = "BC30452" Then
                For Each variable As Projet.Variable In Me.Tools.GetCurrentProjectVariableList()
                    If variable.Array Then
                        If Me.Param1 <> Nothing Then
                            ' Replacing with Nothing deletes each occurrence of the token.
                            Me.Param1 = Me.Param1.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                        If Me.Param2 <> Nothing Then
                            Me.Param2 = Me.Param2.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                    End If
                Next
                ' A title made only of tokens ends up empty, and a single space keeps it
                ' non-empty. The message below is handled the same way.
                If Me.Param1 = Nothing Then
                    Me.Param1 = " "
                End If
                If Me.Param2 = Nothing Then
                    Me.Param2 = " "
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                ' True tells the caller that the error was explained and the Params were adjusted.
                Return True
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' The explanation names the result variable, Param4, as the undeclared name.
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Me.Param4)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))
                Return True
            End If
        End If
        ' Any other error number is left to the caller.
        Return False
    End Function

End Class

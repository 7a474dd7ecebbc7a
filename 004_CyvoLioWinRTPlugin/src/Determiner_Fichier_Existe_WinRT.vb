' Defines a workflow action whose generated Visual Basic assigns the result of
' CyvoLio_WinRTPlugin.FileExists on a path expression to a chosen variable. The constructor sets
' the toolbox metadata. Main and Modify pass Param1 (the path), Param2 (the target variable), the
' async flag and optional custom code through the same dialog form. GetVBCode reads that state to
' emit either the custom snippet or the generated assignment. ResolveError rewrites the parameters
' after one compile error number, and each entry point sets the plugin culture again before it
' reads resources.
Imports CyvoLio.SZVB

<System.ComponentModel.Designer(GetType(Determiner_Fichier_Existe_WinRT_Designer))> _
Public Class Determiner_Fichier_Existe_WinRT
    Inherits CyvoLio.Plugins4.Action

    ''' <summary>
    ''' The culture is set before the ResourceManager is built because GetString without a culture
    ''' argument reads CurrentUICulture, so every label here comes out in the plugin's language.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Determiner_Fichier_Existe_WinRT", GetType(Determiner_Fichier_Existe_WinRT).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Resources.determiner_fichier_existe
            ' Marked usable inside functions but not classes, which matches GetVBCode producing
            ' generated code only when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.WinRT
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .ClassCode = "CyvoLio.WinRTPlugin.Fichier_Existe.vb"
        End With
    End Sub

    ''' <summary>
    ''' Runs when the action is first placed. The async box is shown and pre-checked, so a new
    ''' action defaults to the Await form of the call. On OK every setting is copied back and True
    ''' is returned; on cancel the action is left untouched and False is returned.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Determiner_Fichier_Existe_WinRT", GetType(Determiner_Fichier_Existe_WinRT).Assembly)

        Using frm As New Determiner_Fichier_Existe_WinRT_Form()
            frm.Tools = Me.Tools
            frm.Async_CheckBox_Visible = True
            frm.Async_CheckBox_Checked = True
            If frm.ShowDialog() = DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                ' The editor text is wrapped as a snippet statement even when the editor was not
                ' used, so CustomVBCode is replaced on every OK; GetVBCode ignores it unless
                ' UseCustomVBCode is set.
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Me.IsAsync = frm.Async_CheckBox_Checked
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Uses the same dialog as Main, but pre-filled from the current state, so cancelling leaves
    ''' the action exactly as it was.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Determiner_Fichier_Existe_WinRT", GetType(Determiner_Fichier_Existe_WinRT).Assembly)

        Using frm As New Determiner_Fichier_Existe_WinRT_Form()
            frm.Param1 = Me.Param1
            frm.Param2 = Me.Param2
            frm.CodeEditor_Shown = Me.UseCustomVBCode
            frm.CodeEditor_Used = Me.UseCustomVBCode
            frm.Async_CheckBox_Visible = True
            frm.Async_CheckBox_Checked = Me.IsAsync
            frm.Tools = Me.Tools

            ' Turns the stored CodeDom statement back into editor text; the VB provider writes a
            ' snippet statement's text as it is, so text saved by Main or an earlier Modify
            ' reappears unchanged. With no stored code the editor receives an empty string.
            Dim sw As New IO.StringWriter()
            If Me.CustomVBCode IsNot Nothing Then
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CType(Me.CustomVBCode, System.CodeDom.CodeStatement), sw, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            frm.CodeEditor_Text = sw.ToString()

            If frm.ShowDialog() = DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Me.IsAsync = frm.Async_CheckBox_Checked
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' The order of checks matters: custom code wins over everything, including fromFunction, so a
    ''' custom snippet is returned even outside a function. Otherwise only a function context gets
    ''' generated code, and every other context gets Nothing.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If Me.UseCustomVBCode Then
            Return Me.CustomVBCode
        End If
        If fromFunction Then
            If Me.IsAsync Then
                ' The type reference text carries the Await keyword, so the result reads like
                ' "found = Await CyvoLio_WinRTPlugin.FileExists(path)" with Param2 = "found".
                Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Me.Param2), New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeTypeReferenceExpression("Await CyvoLio_WinRTPlugin"), "FileExists", New System.CodeDom.CodeSnippetExpression(Me.Tools.TransformKeyVariables(Me.Param1, True, True))))
            End If
            ' Synchronous variant: the same assignment without Await, e.g. Param2 = "found" yields
            ' found = CyvoLio_WinRTPlugin.FileExists(...).
            Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Me.Param2), New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeTypeReferenceExpression("CyvoLio_WinRTPlugin"), "FileExists", New System.CodeDom.CodeSnippetExpression(Me.Tools.TransformKeyVariables(Me.Param1, True, True))))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Only error-type entries numbered BC30452 are rewritten and reported as resolved with True.
    ''' BC32017 receives explanation texts but still returns False, as does every other error, so
    ''' the caller keeps handling it.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As Projet.Erreur, e As EventArgs) As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Determiner_Fichier_Existe_WinRT", GetType(Determiner_Fichier_Existe_WinRT).Assembly)

        If errorToResole.Type = Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then
                ' Removes each %(VARIABLE=name)% token that refers to an array variable from both
                ' parameters; passing Nothing to String.Replace deletes the match. For example,
                ' Param2 "%(VARIABLE=arr)%" with arr an array becomes empty.
                For Each variable As Projet.Variable In Me.Tools.GetCurrentProjectVariableList()
                    If variable.Array Then
                        ' In VB, comparing a String to Nothing with <> treats Nothing as an empty
                        ' string, so empty parameters are skipped as well as null ones.
                        If Me.Param1 <> Nothing Then
                            Me.Param1 = Me.Param1.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                        If Me.Param2 <> Nothing Then
                            Me.Param2 = Me.Param2.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                    End If
                Next
                ' A parameter left empty by the stripping is set to a single space rather than
                ' kept empty.
                If Me.Param1 = Nothing Then
                    Me.Param1 = " "
                End If
                If Me.Param2 = Nothing Then
                    Me.Param2 = " "
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                Return True
            ElseIf errorToResole.ErrorNumber = "BC32017" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC32017"))
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC32017"))
                Return False
            End If
            Return False
        End If
        Return False
    End Function

End Class

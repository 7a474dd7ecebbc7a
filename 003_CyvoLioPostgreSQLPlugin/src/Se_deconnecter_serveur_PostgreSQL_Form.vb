' Dialog that Main and Modify show to choose the variable that receives the disconnect call's
' result. Loading passes the caller's Tools and Param1 to the variable combo box. OK writes the
' chosen name back to Param1 and closes with DialogResult.OK, while Cancel closes with Cancel. The
' two code-editor buttons translate between the combo box and VB text: refresh writes the
' statement for the current choice, and parse reads parsed code back into the combo box.
Imports CyvoLio.Plugins4

Public Class Se_deconnecter_serveur_PostgreSQL_Form
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = Variables.RM.GetString("CancelButtonText")
            .Title = Variables.RM.GetString("DisplayName")
            .Help_File = Variables.RM.GetString("Help_File")

            .Boutons_ComboBox.Tools = .Tools
            ' Modify sets Param1 before ShowDialog, so the saved variable is preselected when the
            ' action is edited.
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.OnOKButtonClicked
        With Me
            ' Param1 is written only on OK, and Main and Modify copy it into the action only when
            ' ShowDialog returns OK.
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        'Pour l'éditeur de code
        Dim sw As New IO.StringWriter
        ' This gives the same two shapes GetVBCode produces when fromFunction is true: an
        ' assignment to the chosen variable, or the bare call when the choice is empty.
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()")), sw, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()"), sw, New CodeDom.Compiler.CodeGeneratorOptions)
        End If
        sw.Close()
        ' Main and Modify later wrap this editor text in a CodeSnippetStatement, which GetVBCode
        ' returns whenever the custom code is used.
        CodeEditor_Text = sw.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As CodeDom.CodeCompileUnit, ByVal e As EventArgs) Handles MyBase.OnParseCodeButtonClick
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Only the first member of the first type in the first namespace is scanned, and that
            ' member is cast to a method.
            For Each CodeLine As CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                ' Only an assignment whose right side is a property reference named
                ' Disconnect_PostgreSQL and whose left side is a plain variable selects a
                ' variable. Any other assignment with a property reference on the right leaves the
                ' selection as it is.
                If TypeOf CodeLine Is CodeDom.CodeAssignStatement AndAlso TypeOf DirectCast(CodeLine, CodeDom.CodeAssignStatement).Right Is CodeDom.CodePropertyReferenceExpression Then
                    With DirectCast(DirectCast(CodeLine, CodeDom.CodeAssignStatement).Right, CodeDom.CodePropertyReferenceExpression)
                        If .PropertyName = "Disconnect_PostgreSQL" Then
                            If TypeOf DirectCast(CodeLine, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                                Boutons_ComboBox.SetSelectedVariableName(DirectCast(DirectCast(CodeLine, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                            End If
                        End If
                    End With

                ElseIf TypeOf CodeLine Is CodeDom.CodeExpressionStatement AndAlso TypeOf DirectCast(CodeLine, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                    With DirectCast(DirectCast(CodeLine, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
                        ' A standalone Disconnect_PostgreSQL call clears the selection, matching
                        ' the bare-call form written by refresh.
                        If .Method.MethodName = "Disconnect_PostgreSQL" Then
                            Boutons_ComboBox.SetSelectedVariableName(Nothing)
                        End If
                    End With
                Else
                    ' Statements of any other kind also clear the selection. Because statements
                    ' are read in order, a later one overrides an earlier one, so a trailing
                    ' statement of another kind leaves no variable chosen.
                    Boutons_ComboBox.SetSelectedVariableName(Nothing)
                End If
            Next
        End If
    End Sub
End Class

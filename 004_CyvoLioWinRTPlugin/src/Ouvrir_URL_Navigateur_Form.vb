''' <summary>
''' Dialog that edits the action's URI text and optional result variable, fed by Main and Modify
''' through Param1, Param2, Tools and the code-editor and async properties. Load fills the controls
''' from those properties; OK validates them and writes them back before closing with OK, and Cancel
''' closes with Cancel. The refresh button renders into the code editor the same call GetVBCode
''' builds. The parse button reads a parsed editor tree back into the URI box and the variable
''' selection.
''' </summary>
Public Class Ouvrir_URL_Navigateur_Form

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")

            .Help_File = RM.GetString("Help_File")

            ' Both controls receive Tools here; the caller sets Tools before ShowDialog, so it is
            ' already filled when Load runs.
            .Titre_ActionTextBox.Tools = .Tools
            .VariablesComboBox1.Tools = .Tools

            ' A placeholder URI is shown for a new action; a non-empty Param1 replaces it.
            .Titre_ActionTextBox.Text = "http://www.domain.com/"

            If .Param1 <> Nothing Then .Titre_ActionTextBox.Text = .Param1

            .VariablesComboBox1.SetSelectedVariableName(.Param2)

        End With
    End Sub


    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked

        With Me

            ' An empty URI shows a warning and leaves the dialog open with no DialogResult set;
            ' Param1 and Param2 are only written when the text is non-empty.
            If .Titre_ActionTextBox.Text = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Else
                .Param1 = .Titre_ActionTextBox.Text
                .Param2 = .VariablesComboBox1.GetSelectedVariableName


                .DialogResult = Windows.Forms.DialogResult.OK
                .Close()

            End If
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles MyBase.OnCancelButtonClicked

        With Me
            .DialogResult = Windows.Forms.DialogResult.Cancel
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        If Titre_ActionTextBox.Text = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
        Else


            Dim writer As New System.IO.StringWriter
            Dim strClass As String

            ' Mirrors the non-custom branch of GetVBCode but reads the controls directly, so the
            ' preview matches what is stored after OK. The selected variable name is compared with
            ' an empty string rather than trimmed as Param2 is in GetVBCode.
            If Async_CheckBox_Checked Then
                strClass = "Await Windows.System.Launcher"
            Else
                strClass = "Windows.System.Launcher"
            End If

            Dim invokeInstruction As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression(strClass), "LaunchUriAsync", _
                                                                            New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression("New System.URI(" & Tools.TransformKeyVariables(Titre_ActionTextBox.Text, True, True) & ")")})

            'Ajout du paramètre output
            If VariablesComboBox1.GetSelectedVariableName = "" Then  'On n'a pas besoin de récupérer un résultat, on ajoute donc pas les paramètres outputs
                ' With no variable selected only the invocation expression is written; otherwise
                ' an assignment statement to the selected variable is written.
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(invokeInstruction, writer, New System.CodeDom.Compiler.CodeGeneratorOptions)
            Else
                'Création d'une assignation de variable
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(VariablesComboBox1.GetSelectedVariableName), invokeInstruction), writer, New System.CodeDom.Compiler.CodeGeneratorOptions)
            End If

            writer.Close()
            CodeEditor_Text = writer.ToString
        End If
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles MyBase.OnParseCodeButtonClick

        ' Statements are expected in the first member of the first type of the first namespace.
        ' They are checked in order, so a later LaunchUriAsync call overwrites what an earlier one
        ' set.
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each elem As CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements

                If TypeOf elem Is CodeDom.CodeExpressionStatement AndAlso TypeOf CType(elem, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                    Dim instruction As CodeDom.CodeMethodInvokeExpression = CType(CType(elem, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)

                    If instruction.Method.MethodName = "LaunchUriAsync" AndAlso instruction.Parameters.Count > 0 Then

                        If TypeOf instruction.Parameters(0) Is CodeDom.CodeObjectCreateExpression AndAlso TypeOf CType(instruction.Parameters(0), CodeDom.CodeObjectCreateExpression).Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                            Titre_ActionTextBox.Text = CType(CType(instruction.Parameters(0), CodeDom.CodeObjectCreateExpression).Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If

                        ' A bare call has no result variable, so the selection is cleared.
                        VariablesComboBox1.SetSelectedVariableName(Nothing)
                    End If

                ElseIf TypeOf elem Is CodeDom.CodeAssignStatement AndAlso TypeOf CType(elem, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                    Dim instruction As CodeDom.CodeMethodInvokeExpression = CType(CType(elem, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)

                    If instruction.Method.MethodName = "LaunchUriAsync" Then

                        If TypeOf instruction.Parameters(0) Is CodeDom.CodeObjectCreateExpression AndAlso TypeOf CType(instruction.Parameters(0), CodeDom.CodeObjectCreateExpression).Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                            Titre_ActionTextBox.Text = CType(CType(instruction.Parameters(0), CodeDom.CodeObjectCreateExpression).Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If

                        ' For an assignment, the left side becomes the selected result variable
                        ' when it is a plain variable reference; otherwise the selection is kept.
                        If TypeOf CType(elem, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                            VariablesComboBox1.SetSelectedVariableName(CType(CType(elem, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If
                    End If
                End If
            Next
        End If
    End Sub


End Class

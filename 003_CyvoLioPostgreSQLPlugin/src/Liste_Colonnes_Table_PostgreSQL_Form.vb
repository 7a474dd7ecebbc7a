Imports System.ComponentModel
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports CyvoLio.SZVB.Projet

''' <summary>
''' Settings dialog for the column-listing step. Param1 holds the target variable name and Param2
''' the argument text. OK accepts them only when both are filled.
''' </summary>
Public Class Liste_Colonnes_Table_PostgreSQL_Form

    'At the load of the form
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Cancel button text, title and help file
        Me.CancelButtonText = RM.GetString("CancelButtonText")

        Me.Title = RM.GetString("DisplayName")

        Me.Help_File = RM.GetString("Help_File")

        'When the form loads, pass the tools to the controls
        Me.ActionTextBox1.Tools = Me.Tools
        ' Cleared first so that an empty Param2 leaves the box blank instead of keeping designer
        ' text.
        Me.ActionTextBox1.Text = ""

        Me.Boutons_ComboBox.Tools = Me.Tools
        Me.Boutons_ComboBox.SetSelectedVariableName(Me.Param1)

        ' In VB, comparing a String with Nothing treats Nothing and "" alike, so an empty Param2
        ' is skipped as well.
        If Me.Param2 <> Nothing Then
            Me.ActionTextBox1.Text = Me.Param2
        End If

    End Sub

    'If the user clicked the OK button
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked

        'If the user did not used all fields needed to perform the task, shows a mssage.
        If Me.ActionTextBox1.Text = "" OrElse Me.Boutons_ComboBox.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)

        Else

            'Save the parameters and close
            Me.Param1 = Me.Boutons_ComboBox.GetSelectedVariableName()
            ' Parameters are written only on this path. When a field is empty, the message is
            ' shown and the dialog stays open.
            Me.Param2 = Me.ActionTextBox1.Text

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    'If the user clicked the cancel button
    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    'If the user wants the dinamically generated code
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick

        ' Same completeness check as OK, so no code is produced with an empty target or argument.
        If Me.ActionTextBox1.Text = "" OrElse Me.Boutons_ComboBox.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Generate the dinamic VB Code
        Dim writer = New StringWriter()
        ' The snippet is inserted verbatim, so the argument is exactly what TransformKeyVariables
        ' returns for the text box content.
        Dim statement = New CodeAssignStatement(New CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL(" + Me.Tools.TransformKeyVariables(Me.ActionTextBox1.Text, True, False) + ")"))
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(statement, writer, New CodeGeneratorOptions())
        writer.Close()

        Me.CodeEditor_Text = writer.ToString()

    End Sub

    'If the code offered by the codeEditor has been parsed
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick

        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then

            ' Expects a namespace with at least one type, whose first member is a method. Only the
            ' namespace count is checked.
            Dim Target As CodeDom.CodeMemberMethod = sender.Namespaces(0).Types(0).Members(0)

            Dim Statement As CodeDom.CodeStatement
            For Each Statement In Target.Statements

                ' Matches on the method name alone. The CyvoLio_PostgreSQLPlugin qualifier is not
                ' checked.
                If TypeOf Statement Is CodeDom.CodeAssignStatement AndAlso TypeOf DirectCast(Statement, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                    Dim Expression As CodeDom.CodeMethodInvokeExpression = DirectCast(Statement, CodeDom.CodeAssignStatement).Right
                    If Expression.Method.MethodName = "GetColumnsList_PostgreSQL" Then

                        ' Only a literal first argument is restored. Any other expression leaves
                        ' the text box unchanged.
                        If TypeOf Expression.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                            Me.ActionTextBox1.Text = DirectCast(Expression.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If

                        ' With several matching statements, each one overwrites the fields, so the
                        ' last one wins.
                        If TypeOf DirectCast(Statement, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                            Me.Boutons_ComboBox.SetSelectedVariableName(DirectCast(DirectCast(Statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If

                    End If
                End If

            Next

        End If

    End Sub

End Class

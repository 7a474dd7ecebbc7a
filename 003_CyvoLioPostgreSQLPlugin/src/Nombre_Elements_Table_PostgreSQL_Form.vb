Imports CyvoLio.Plugins4


''' <summary>
''' Param1 is the target variable and Param2 is the table text passed to
''' GetRowsCountTable_PostgreSQL.
''' </summary>
Public Class Nombre_Elements_Table_PostgreSQL_Form
    Inherits CyvoLio.Plugins4.ActionForm

    'Evenement lorsque la fenetre est chargee.
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Les ressources de langage.
        With Me

            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            ' For a String, "<> Nothing" is also False for "", so an empty Param2 leaves the box
            ' cleared.
            If .Param2 <> Nothing Then .ActionTextBox1.Text = .Param2

        End With

    End Sub

    'Evenement lorsque l'on clique a la fin sur OK.
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me

            ' Both fields are required. On failure the dialog stays open and the parameters are
            ' not changed.
            If Me.ActionTextBox1.Text = "" OrElse Me.Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .Param2 = .ActionTextBox1.Text

            ' DialogResult is set before Close so the caller's ShowDialog sees OK.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()

        End With
    End Sub

    'Evenement lorsque l'on clique a la fin sur Cancel.
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        'Verification si tout le formulaire est bien rempli.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim Result As String
        Dim RefreshCodeStatement As CodeDom.CodeAssignStatement
        Dim sw As New System.IO.StringWriter

        ' With variable n, this gives "n =
        ' CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL(x)", where x is the transformed box
        ' text.
        RefreshCodeStatement = New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName),
            New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))

        '-Creation du code.
        CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(RefreshCodeStatement, sw, New CodeDom.Compiler.CodeGeneratorOptions())
        ' StringWriter keeps its text after Close, so ToString still returns the code.
        sw.Close()
        Result = sw.ToString
        CodeEditor_Text = Result

    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        'Verification si le parametre contient du code.
        If sender Is Nothing Then Exit Sub
        If sender.Namespaces.Count <= 0 Then Exit Sub

        Dim method As CodeDom.CodeMemberMethod

        ' Only the first member of the first type in the first namespace is read. That member is
        ' expected to be a method.
        method = sender.Namespaces(0).Types(0).Members(0)

        For Each statement As CodeDom.CodeStatement In method.Statements

            'Verification si l'instruction est une ligne de commande CodeDom.CodeAssignStatement
            If TypeOf statement Is CodeDom.CodeAssignStatement Then
                Dim assignStatement As CodeDom.CodeAssignStatement
                assignStatement = DirectCast(statement, CodeDom.CodeAssignStatement)


                'Verification si l'instruction en est une invokation de methode CodeDom.CodeMethodInvokeExpression.
                If TypeOf (assignStatement.Right) Is CodeDom.CodeMethodInvokeExpression Then

                    'C'est bien une instruction d'invoke de methode.
                    Dim InvokeMethod As CodeDom.CodeMethodInvokeExpression = DirectCast(assignStatement.Right, CodeDom.CodeMethodInvokeExpression)

                    ' Only assignments from GetRowsCountTable_PostgreSQL are recognised, and a
                    ' later match overwrites an earlier one. The table text is taken only from a
                    ' literal first argument.
                    If InvokeMethod.Method.MethodName = "GetRowsCountTable_PostgreSQL" Then

                        'On identifie les parametres.
                        If TypeOf InvokeMethod.Parameters(0) Is CodeDom.CodePrimitiveExpression Then ActionTextBox1.Text = CStr(DirectCast(InvokeMethod.Parameters(0), CodeDom.CodePrimitiveExpression).Value)

                        'On identifi la variable dans laquelle la valeur sera inseree.
                        If TypeOf assignStatement.Left Is CodeDom.CodeVariableReferenceExpression Then Boutons_ComboBox.SetSelectedVariableName(DirectCast(assignStatement.Left, CodeDom.CodeVariableReferenceExpression).VariableName)

                    End If

                End If

            End If

        Next

    End Sub

End Class

Imports CyvoLio.Plugins4
Imports System.CodeDom.Compiler
Imports System.CodeDom

Public Class Liste_Table_Base_de_Donnees_PostgreSQL_Form
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            'Instanciation des contrôles
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""

            .Boutons_ComboBox.Tools = .Tools
            ' Preselects the variable already stored in Param1, so a reopened dialog shows the
            ' earlier choice.
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            'Affichage de la description
            If .Param2 <> Nothing Then
                .ActionTextBox1.Text = .Param2
            End If

        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' With no target variable the dialog stays open after the warning, and Param1 and
            ' Param2 keep their previous values.
            If .Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .Param2 = .ActionTextBox1.Text
            ' DialogResult is set before Close so that the caller's ShowDialog returns OK.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Uses the same check as the OK button, so no assignment is generated without a left-hand
        ' variable.
        If Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim tw As New System.IO.StringWriter()
        ' With variable "Tables" this yields Tables =
        ' CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(<transformed text>); the argument is a raw
        ' snippet, inserted without quoting.
        Dim mainBlock As CodeAssignStatement = _
                    New CodeAssignStatement( _
                        New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New _
                    CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))
        ' The VB provider writes the statement out as VB source text using default generator
        ' options.
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(mainBlock, tw, New CodeGeneratorOptions())
        tw.Close()
        ' The generated line replaces whatever the code editor held.
        CodeEditor_Text = tw.ToString

    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' The code assumes the first member of the first type in the first namespace is a method.
        ' Any other shape makes the cast below throw.
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then

            For Each Statement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                ' Only assignments whose right side is a method call are matched. A snippet
                ' expression, like the one refresh produces, is a different CodeDom type.
                If TypeOf (Statement) Is CodeAssignStatement AndAlso TypeOf (CType(Statement, CodeAssignStatement).Right) Is CodeMethodInvokeExpression Then
                    Dim method As CodeMethodInvokeExpression = CType(CType(Statement, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                    If method.Method.MethodName = "GetTables_PostgreSQL" Then
                        ' Only a literal argument is copied back. Any other expression leaves the
                        ' text box unchanged.
                        If TypeOf (method.Parameters(0)) Is CodePrimitiveExpression Then
                            ActionTextBox1.Text = CType(method.Parameters(0), CodePrimitiveExpression).Value
                        End If
                        ' If several statements call GetTables_PostgreSQL, the last one processed
                        ' sets the selected variable.
                        If TypeOf (CType(Statement, CodeAssignStatement).Left) Is CodeVariableReferenceExpression Then
                            Boutons_ComboBox.SetSelectedVariableName(CType(CType(Statement, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                        End If
                    End If
                End If
            Next
        End If

    End Sub

End Class

' Runs the dialog for the PostgreSQL change-database action. On load it fills the variable combo
' box and argument text box from Param1 and Param2; on OK it validates them and writes them back.
' It also keeps a code editor in step with the fields in both directions. The refresh button
' renders the call the fields describe into CodeEditor_Text, and the parse button reads a parsed
' code unit back into the fields. Tools must be set before the form is shown, because Load hands
' it to both input controls.
Imports System.CodeDom.Compiler
Imports CyvoLio.SZVB.Projet

Public Class Changer_Base_de_Donnees_PostgreSQL_Form
    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")

            .Help_File = RM.GetString("Help_File")

            .ActionTextBox1.Tools = .Tools
            ' The text box is cleared first and filled only when Param2 is non-empty, so a new
            ' action opens blank.
            .ActionTextBox1.Text = Nothing


            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            If Not .Param2 = Nothing Then .ActionTextBox1.Text = .Param2
        End With
    End Sub
    Private Sub FonctionForm_OnOKButtonClicked(sender As System.Object, e As System.EventArgs) Handles MyBase.OnOKButtonClicked
        With Me
            ' An empty argument ends OK without setting DialogResult or closing, so the user's
            ' edits are kept. An empty variable choice is allowed and means no assignment.
            If .ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .Param2 = .ActionTextBox1.Text

            .DialogResult = Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub
    Private Sub FonctionForm_OnCancelButtonClicked(sender As System.Object, e As System.EventArgs) Handles MyBase.OnCancelButtonClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the same text GetVBCode would emit. With a variable Res this is "Res =
    ''' CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(...)"; without one it is the bare call.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As System.Object, e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        ' This reads the live control values rather than Param1 and Param2, so the preview
        ' reflects unsaved edits. It applies the same empty-argument check as OK.
        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim LeTextWriter As New System.IO.StringWriter
        If Not Boutons_ComboBox.GetSelectedVariableName = "" Then
            Dim assignment As System.CodeDom.CodeStatement = New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(assignment, LeTextWriter, New CodeGeneratorOptions())
        Else
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"), LeTextWriter, New CodeGeneratorOptions())
        End If
        LeTextWriter.Close()
        CodeEditor_Text = LeTextWriter.ToString

    End Sub

    ''' <summary>
    ''' Only the statements of the first member of the first type in the first namespace are
    ''' scanned. Each recognised call overwrites the fields, so the last matching statement wins.
    ''' Only a literal first argument is copied into the text box; an expression argument leaves the
    ''' box unchanged. An assignment selects its target variable in the combo box, while a bare call
    ''' clears the selection, matching the two shapes GetVBCode emits.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles MyBase.OnParseCodeButtonClick
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each statement As System.CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), System.CodeDom.CodeMemberMethod).Statements
                If TypeOf (statement) Is CodeDom.CodeAssignStatement AndAlso TypeOf (CType(statement, CodeDom.CodeAssignStatement).Right) Is CodeDom.CodeMethodInvokeExpression Then
                    Dim InvokedMethod As CodeDom.CodeMethodInvokeExpression = CType(CType(statement, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)
                    If InvokedMethod.Method.MethodName = "ChangeDataBase_PostgreSQL" Then
                        If TypeOf (InvokedMethod.Parameters.Item(0)) Is CodeDom.CodePrimitiveExpression Then ActionTextBox1.Text = DirectCast(InvokedMethod.Parameters.Item(0), CodeDom.CodePrimitiveExpression).Value
                        If TypeOf (CType(statement, CodeDom.CodeAssignStatement).Left) Is CodeDom.CodeVariableReferenceExpression Then Boutons_ComboBox.SetSelectedVariableName(DirectCast(CType(statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                    End If
                ElseIf TypeOf (statement) Is CodeDom.CodeExpressionStatement AndAlso TypeOf (CType(statement, CodeDom.CodeExpressionStatement).Expression) Is CodeDom.CodeMethodInvokeExpression Then
                    Dim InvokedMethod As CodeDom.CodeMethodInvokeExpression = CType(CType(statement, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
                    If InvokedMethod.Method.MethodName = "ChangeDataBase_PostgreSQL" AndAlso InvokedMethod.Parameters.Count > 0 Then
                        If TypeOf (InvokedMethod.Parameters.Item(0)) Is CodeDom.CodePrimitiveExpression Then ActionTextBox1.Text = DirectCast(InvokedMethod.Parameters.Item(0), CodeDom.CodePrimitiveExpression).Value
                        Boutons_ComboBox.SetSelectedVariableName(Nothing)
                    End If
                End If
            Next
        End If
    End Sub
End Class

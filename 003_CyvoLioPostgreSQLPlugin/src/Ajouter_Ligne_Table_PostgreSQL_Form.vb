' Edits one "add row" action through a form. Param1 and Param3 are the first two call arguments,
' Param4 is the grid's values joined with ';', and Param2 is an optional variable that receives
' the result. Load copies the parameters into the controls, and OK validates and writes them back.
' Refresh builds a VB statement calling CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL into
' CodeEditor_Text. Parse reads the first two arguments and the target variable back out of such
' code.
Imports System.IO
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Collections.Generic


Partial Public Class Ajouter_Ligne_Table_PostgreSQL_Form
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' The defaults "" and "0" are set first and are replaced only by non-empty parameters,
            ' since in VB a string compared `<> Nothing` is False for both Nothing and "".
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""

            .ActionTextBox2.Tools = .Tools
            .ActionTextBox2.Text = "0"

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param2)

            If .Param1 <> Nothing Then .ActionTextBox1.Text = .Param1
            If .Param3 <> Nothing Then .ActionTextBox2.Text = .Param3
            If .Param4 <> Nothing Then
                ' Each ';'-separated value becomes one grid row, so "a;b" gives two rows.
                For Each s As String In .Param4.Split(";"c)
                    Me.DataGridView1.Rows.Add(s)
                Next
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles MyBase.OnOKButtonClicked

        Dim row As DataGridViewRow
        With Me
            ' Both boxes are required. On failure only a message is shown and the form stays open.
            If .ActionTextBox1.Text = "" OrElse .ActionTextBox2.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Else
                ' Spaces become underscores, so "my table" is stored as "my_table".
                .ActionTextBox1.Text = .ActionTextBox1.Text.Replace(" ", "_")

                .Param2 = .Boutons_ComboBox.GetSelectedVariableName
                .Param1 = .ActionTextBox1.Text
                .Param3 = .ActionTextBox2.Text

                ' Param4 is rebuilt from scratch. Cells that are Nothing or "", such as the grid's
                ' new-row placeholder, are skipped. Rows "x", "" and "y" give "x;y;", which is
                ' trimmed to "x;y". With no values, Param4 stays Nothing.
                .Param4 = Nothing
                For Each row In Me.DataGridView1.Rows
                    If row.Cells.Count > 0 Then
                        If CStr(row.Cells.Item(0).Value) <> Nothing Then
                            .Param4 &= CStr(row.Cells.Item(0).Value) & ";"
                        End If
                    End If
                Next

                If .Param4 <> Nothing Then .Param4 = .Param4.TrimEnd(";"c)

                .DialogResult = DialogResult.OK
                .Close()
            End If
        End With
    End Sub
    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles MyBase.OnCancelButtonClicked
        ' Cancel closes without writing any parameter back.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        ' This is the same check as OK, but it returns before any code is generated.
        If ActionTextBox1.Text = "" OrElse ActionTextBox2.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim sw As New IO.StringWriter
        Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        Dim values As String = Nothing
        Dim params As New List(Of String)
        ' The underscore substitution is also written back into the box, as on OK.
        ActionTextBox1.Text = ActionTextBox1.Text.Replace(" ", "_")

        Dim row As DataGridViewRow
        For Each row In Me.DataGridView1.Rows
            If row.Cells.Count > 0 Then
                If CStr(row.Cells.Item(0).Value) <> Nothing Then
                    params.Add(CStr(row.Cells.Item(0).Value))
                End If
            End If
        Next

        ' Values are joined with ", " and the trailing ", " is trimmed. With no values, it stays
        ' Nothing and the generated list literal is "{}".
        For Each s As String In params
            values &= Tools.TransformKeyVariables(s, True, True) & ", "
        Next
        If values <> Nothing Then values = values.TrimEnd(" "c).TrimEnd(","c)

        ' With a variable selected, the output is an assignment of the call's result to it.
        ' Otherwise it is the bare call. The parse handler recognizes both shapes. Grid values 1
        ' and 2 end the call with "New System.Collections.Generic.List(Of Object)({…, …})", where
        ' each item is the value after TransformKeyVariables. An empty grid gives "({})".
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then
            Dim assignment As New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName),
                                           New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ", New System.Collections.Generic.List(Of Object)({" & values & "}))"))

            provider.GenerateCodeFromStatement(assignment, sw, New CodeGeneratorOptions)
        Else
            provider.GenerateCodeFromStatement(New CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ", New System.Collections.Generic.List(Of Object)({" & values & "}))"), sw, New CodeGeneratorOptions)
        End If
        sw.Close()
        ' The writer's text, the generated statement, replaces the editor's content.
        CodeEditor_Text = sw.ToString
    End Sub
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles MyBase.OnParseCodeButtonClick
        If sender Is Nothing = False AndAlso sender.Namespaces.Count > 0 Then

            ' The code is assumed to hold its statements in the first member of the first type of
            ' the first namespace. Each matching statement overwrites the controls, so the last
            ' match wins.
            Dim method As CodeMemberMethod = sender.Namespaces(0).Types(0).Members(0)

            Dim cas As CodeAssignStatement
            Dim cms As CodeMethodInvokeExpression
            For Each st As CodeStatement In method.Statements
                If TypeOf (st) Is CodeAssignStatement AndAlso TypeOf (CType(st, CodeAssignStatement).Right) Is CodeMethodInvokeExpression Then
                    cas = CType(st, CodeAssignStatement)
                    cms = CType(cas.Right, CodeMethodInvokeExpression)

                    ' At least two arguments are required. Only literal arguments are copied, so a
                    ' variable or expression argument leaves its box unchanged. The third, list
                    ' argument is never read back, so the grid keeps its rows.
                    If cms.Method.MethodName = "AddRowTable_PostgreSQL" AndAlso cms.Parameters.Count > 1 Then
                        If TypeOf (cms.Parameters(0)) Is CodePrimitiveExpression Then ActionTextBox1.Text = CStr(CType(cms.Parameters(0), CodePrimitiveExpression).Value)
                        If TypeOf (cms.Parameters(1)) Is CodePrimitiveExpression Then ActionTextBox2.Text = CStr(CType(cms.Parameters(1), CodePrimitiveExpression).Value)
                        ' The assignment target becomes the selected result variable only when it
                        ' is a plain variable reference.
                        If TypeOf (cas.Left) Is CodeVariableReferenceExpression Then Boutons_ComboBox.SetSelectedVariableName(CType(cas.Left, CodeVariableReferenceExpression).VariableName)
                    End If

                ElseIf TypeOf (st) Is CodeExpressionStatement AndAlso TypeOf (CType(st, CodeExpressionStatement).Expression) Is CodeMethodInvokeExpression Then
                    cms = CType(CType(st, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                    If cms.Method.MethodName = "AddRowTable_PostgreSQL" AndAlso cms.Parameters.Count > 1 Then
                        If TypeOf (cms.Parameters(0)) Is CodePrimitiveExpression Then ActionTextBox1.Text = CStr(CType(cms.Parameters(0), CodePrimitiveExpression).Value)
                        If TypeOf (cms.Parameters(1)) Is CodePrimitiveExpression Then ActionTextBox2.Text = CStr(CType(cms.Parameters(1), CodePrimitiveExpression).Value)
                        ' A bare call has no result target, so any selected variable is cleared.
                        Boutons_ComboBox.SetSelectedVariableName(Nothing)
                    End If
                End If
            Next
        End If
    End Sub

End Class

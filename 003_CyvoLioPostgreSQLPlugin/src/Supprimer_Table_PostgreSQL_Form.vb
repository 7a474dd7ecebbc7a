Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' Dialog of the table deletion: Param1 holds the optional result variable and Param2 the table.
''' </summary>
Public Class Supprimer_Table_PostgreSQL_Form

    ''' <summary>
    ''' The labels come from RM, which must already hold this action's resources.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CancelButtonText = RM.GetString("CancelButtonText")
        Me.Title = RM.GetString("DisplayName")
        Me.Help_File = RM.GetString("Help_File")
        Me.ParseCode_Button_Visible = True

        Me.ActionTextBox1.Tools = Tools
        ' Cleared so that a new step starts empty. Param2 fills the box further down if it is set.
        Me.ActionTextBox1.Text = ""

        Me.Boutons_ComboBox.Tools = Tools
        Me.Boutons_ComboBox.SetSelectedVariableName(Param1)

        ' A Nothing or empty Param2 leaves the box empty, since VB treats Nothing as equal to "".
        If Param2 <> Nothing Then Me.ActionTextBox1.Text = Param2
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        ' The table is required; the result variable may stay unselected.
        If Me.ActionTextBox1.Text = "" Then
            ' A refused OK keeps the dialog open and leaves the Params unchanged.
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            ' Spaces in the table name are stored as underscores, as in the other table dialogs.
            Me.ActionTextBox1.Text = Me.ActionTextBox1.Text.Replace(" ", "_")
            Me.Param1 = Me.Boutons_ComboBox.GetSelectedVariableName
            ' The box already holds the underscored name, so typing "ma table" stores "ma_table".
            Me.Param2 = Me.ActionTextBox1.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Uses the same required field as OK.
        If Me.ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If
        ' Applies the same underscore rule as OK and writes the result back to the box, so the
        ' editor code and the field agree: "mes clients" becomes "mes_clients".
        Me.ActionTextBox1.Text = Me.ActionTextBox1.Text.Replace(" ", "_")

        ' The call is built as text rather than as a CodeDom call tree, so it is emitted exactly
        ' as written.
        Dim code As String = "CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"
        ' A snippet statement passes through the generator unchanged.
        Dim statement As CodeStatement = New CodeSnippetStatement(code)
        ' With a variable chosen, the snippet becomes the right side of an assignment, e.g. "ok =
        ' CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL(...)".
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then statement = New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeSnippetExpression(code))
        Dim wr As New IO.StringWriter()
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(statement, wr, New CodeGeneratorOptions)
        wr.Close()
        CodeEditor_Text = wr.ToString
    End Sub

    ''' <summary>
    ''' Reads a DeleteTable_PostgreSQL call back: a literal table name, and the variable of an
    ''' assignment (a bare call clears it).
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        If sender Is Nothing OrElse sender.Namespaces.Count = 0 Then Return
        ' Only the first member of the first type is searched. Each matching statement overwrites
        ' the field, so the last one wins.
        For Each stmt As CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            Dim cmie As CodeMethodInvokeExpression = Nothing
            Dim variable As String = Nothing
            If TypeOf stmt Is CodeAssignStatement AndAlso TypeOf DirectCast(stmt, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                cmie = DirectCast(DirectCast(stmt, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                ' Only a plain variable on the left yields a name; otherwise variable stays
                ' Nothing.
                If TypeOf DirectCast(stmt, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then variable = DirectCast(DirectCast(stmt, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName
            ElseIf TypeOf stmt Is CodeExpressionStatement AndAlso TypeOf DirectCast(stmt, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                cmie = DirectCast(DirectCast(stmt, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
            End If
            ' Any argument count above zero is accepted, and only the first argument is read.
            If cmie IsNot Nothing AndAlso cmie.Method.MethodName = "DeleteTable_PostgreSQL" AndAlso cmie.Parameters.Count > 0 Then
                ' A non-literal table argument leaves the box unchanged.
                If TypeOf cmie.Parameters(0) Is CodePrimitiveExpression Then ActionTextBox1.Text = CStr(DirectCast(cmie.Parameters(0), CodePrimitiveExpression).Value)
                ' variable is Nothing for a bare call, which clears the selection.
                Boutons_ComboBox.SetSelectedVariableName(variable)
            End If
        Next
    End Sub

End Class

Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' Dialog of the connection step: Param2 server, Param3 port, Param4 password, Param5 database,
''' Param8 user, Param6 the SSL flag ("True"/"False") and Param7 the optional result variable.
''' </summary>
Public Class Se_connecter_serveur_PostgreSQL_Form

    ''' <summary>
    ''' Runs when the dialog opens. The labels come from the shared RM, which must already hold this
    ''' step's resources.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CancelButtonText = RM.GetString("CancelButtonText")
        Me.Title = RM.GetString("DisplayName")
        Me.Help_File = RM.GetString("Help_File")
        Me.ParseCode_Button_Visible = True

        ' All five text boxes get the same Tools, so each one can offer the project's key
        ' variables.
        For Each box As Plugins4.ActionTextBox In {ActionTextBox1, ActionTextBox2, ActionTextBox3, ActionTextBox4, ActionTextBox5}
            box.Tools = Tools
        Next
        ' PostgreSQL's usual port is offered for a new step.
        ActionTextBox2.Text = "5432"

        Boutons_ComboBox.Tools = Tools
        Boutons_ComboBox.SetSelectedVariableName(Param7)

        ' In VB a Nothing string equals "", so an empty saved value is skipped as well. For the
        ' port this keeps the 5432 default, while a saved port such as 5433 replaces it.
        If Param2 <> Nothing Then ActionTextBox1.Text = Param2
        If Param3 <> Nothing Then ActionTextBox2.Text = Param3
        If Param4 <> Nothing Then ActionTextBox3.Text = Param4
        If Param5 <> Nothing Then ActionTextBox4.Text = Param5
        If Param8 <> Nothing Then ActionTextBox5.Text = Param8
        ' Param6 holds the text that Boolean.ToString writes on OK, so only the exact "True" ticks
        ' the box. Nothing or "False" leaves it clear.
        CheckBox1.Checked = Param6 = "True"
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        ' Server, port, database and user are required; the password and the variable are not.
        If ActionTextBox1.Text = "" OrElse ActionTextBox2.Text = "" OrElse ActionTextBox4.Text = "" OrElse ActionTextBox5.Text = "" Then
            ' The dialog stays open with the fields as typed, and nothing is written to the
            ' Params.
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            ' The Params are written only after the check passes, so a refused OK keeps the step's
            ' earlier values.
            Param2 = ActionTextBox1.Text
            Param3 = ActionTextBox2.Text
            Param4 = ActionTextBox3.Text
            Param5 = ActionTextBox4.Text
            Param8 = ActionTextBox5.Text
            ' Stored as "True" or "False", the exact strings that Load compares against.
            Param6 = CheckBox1.Checked.ToString()
            Param7 = Boutons_ComboBox.GetSelectedVariableName
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Writes the statement GetVBCode gives for the fields.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Uses the same required fields as OK, so the editor is never filled from an incomplete
        ' form.
        If ActionTextBox1.Text = "" OrElse ActionTextBox2.Text = "" OrElse ActionTextBox4.Text = "" OrElse ActionTextBox5.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If
        ' The arguments go in the order server, port, password, database, user, SSL. The parse
        ' handler reads positions 0 to 5 back in this same order, so changing one side needs the
        ' other. The SSL flag is a primitive, so the VB generator writes True or False rather than
        ' a quoted string.
        Dim invoke As New CodeMethodInvokeExpression(New CodeTypeReferenceExpression("CyvoLio_PostgreSQLPlugin"), "Connect_PostgreSQL",
                                                     New CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, True, True)),
                                                     New CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox2.Text, True, True)),
                                                     New CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox3.Text, True, True)),
                                                     New CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox4.Text, True, True)),
                                                     New CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox5.Text, True, True)),
                                                     New CodePrimitiveExpression(CheckBox1.Checked))
        Dim statement As CodeStatement = New CodeExpressionStatement(invoke)
        ' With a variable chosen, the call becomes an assignment, e.g. "cnx =
        ' CyvoLio_PostgreSQLPlugin.Connect_PostgreSQL(...)". Otherwise it stays a bare call
        ' statement.
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then statement = New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), invoke)
        Dim sw As New IO.StringWriter
        ' The VB provider turns the statement tree into source text in the StringWriter, and
        ' ToString can still read that text after Close.
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(statement, sw, New CodeGeneratorOptions)
        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    ''' <summary>
    ''' Reads a Connect_PostgreSQL call back into the fields: literal arguments only; a bare call
    ''' clears the variable.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        If sender Is Nothing OrElse sender.Namespaces.Count = 0 Then Return
        ' Statements come only from the first member of the first type in the first namespace.
        ' Every matching statement is applied in turn, so the last one wins.
        For Each st As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            Dim invoke As CodeMethodInvokeExpression = Nothing
            Dim variable As String = Nothing
            ' Only an assignment to a plain variable yields a name. An assignment to any other
            ' target still fills the fields but clears the selection.
            If TypeOf st Is CodeAssignStatement AndAlso TypeOf CType(st, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                invoke = CType(CType(st, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                If TypeOf CType(st, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then variable = CType(CType(st, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName
            ElseIf TypeOf st Is CodeExpressionStatement AndAlso TypeOf CType(st, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                invoke = CType(CType(st, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
            End If
            ' Exactly six arguments are required, and a call with any other count is ignored
            ' entirely.
            If invoke IsNot Nothing AndAlso invoke.Method.MethodName = "Connect_PostgreSQL" AndAlso invoke.Parameters.Count = 6 Then
                Dim boxes() As Plugins4.ActionTextBox = {ActionTextBox1, ActionTextBox2, ActionTextBox3, ActionTextBox4, ActionTextBox5}
                For i As Integer = 0 To 4
                    ' Only literal arguments are copied. An expression such as a variable or a
                    ' concatenation leaves that box as it was.
                    If TypeOf invoke.Parameters(i) Is CodePrimitiveExpression Then boxes(i).Text = CStr(CType(invoke.Parameters(i), CodePrimitiveExpression).Value)
                Next
                If TypeOf invoke.Parameters(5) Is CodePrimitiveExpression Then CheckBox1.Checked = CBool(CType(invoke.Parameters(5), CodePrimitiveExpression).Value)
                ' variable is Nothing for a bare call, and that is how the selection gets cleared.
                Boutons_ComboBox.SetSelectedVariableName(variable)
            End If
        Next
    End Sub

End Class

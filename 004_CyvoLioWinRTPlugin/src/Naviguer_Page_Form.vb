' Dialog that edits a Naviguer_Page action. The caller sets Tools and the parameters before
' ShowDialog. Load passes them to the child controls. OK checks that a page is chosen and writes
' the parameters back. The refresh button shows in the code editor the same call that GetVBCode
' builds. The form reads RM without setting it, so the action must set RM before opening it.
Imports System.Windows.Forms
Imports CyvoLio.Plugins4

Public Class Naviguer_Page_Form

	Private Sub FonctionForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		Me.CancelButtonText = RM.GetString("CancelButtonText")
		Me.Title = RM.GetString("DisplayName")
		Me.Help_File = RM.GetString("Help_File")
		Me.ParseCode_Button_Visible = False

		WindowsComboBox1.Tools = Me.Tools
		ValueEdit1.Tools = Me.Tools
		VariablesComboBox1.Tools = Me.Tools

		WindowsComboBox1.ReloadWindowsList()

		' Param1 selects the page and Param2 the variable that receives the result.
		WindowsComboBox1.SetSelectedWindow(Param1)
		VariablesComboBox1.SetSelectedVariableName(Param2)

		If Not Param4 = Nothing Then
			ValueEdit1.SetGeneratedCode(Param4)
		End If

		If Not Param3 = Nothing Then
			' Param5 holds the editor kind as text, which is converted to an integer and then to
			' ValueEdit.ValueType.
			ValueEdit1.SetStrictValue(Param3, CType(CInt(Param5), ValueEdit.ValueType))
		End If
	End Sub

	Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles MyBase.OnOKButtonClicked

		' With no page chosen, a warning is shown and the form stays open with no result.
		If WindowsComboBox1.GetSelectedWindow = "" Then
			MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		Param1 = WindowsComboBox1.GetSelectedWindow
		Param2 = VariablesComboBox1.GetSelectedVariableName
		Param3 = ValueEdit1.GetStrictValue()
		' Param5 stores the editor kind that Load reads back through CInt.
		Param5 = ValueEdit1.Editor
		Param4 = ValueEdit1.GetGeneratedCode()

		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()

	End Sub

	Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As System.EventArgs) Handles MyBase.OnCancelButtonClicked

		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()

	End Sub

	Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick

		If WindowsComboBox1.GetSelectedWindow = "" Then
			MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		Dim Instruction As CodeDom.CodeMethodInvokeExpression
		Dim Reference As New CodeDom.CodeThisReferenceExpression
		Instruction = New CodeDom.CodeMethodInvokeExpression(Reference, "Frame.Navigate", New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression("GetType(" & WindowsComboBox1.GetSelectedWindow & ")"), New CodeDom.CodeSnippetExpression(ValueEdit1.GetGeneratedCode())})
		Dim CodeStreamWriter As New System.IO.StringWriter

		' With no variable chosen, only the call expression is written. Otherwise the call is
		' written as an assignment to that variable, matching the Param2 branch in GetVBCode.
		If VariablesComboBox1.GetSelectedVariableName = "" Then
			CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Instruction, CodeStreamWriter, New CodeDom.Compiler.CodeGeneratorOptions())
		Else
			CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(VariablesComboBox1.GetSelectedVariableName), Instruction), CodeStreamWriter, New CodeDom.Compiler.CodeGeneratorOptions())
		End If

		CodeStreamWriter.Close()
		Me.CodeEditor_Text = CodeStreamWriter.ToString

	End Sub
End Class

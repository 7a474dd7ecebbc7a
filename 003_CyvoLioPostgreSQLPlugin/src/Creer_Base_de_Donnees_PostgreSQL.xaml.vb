' Implements the dialog that edits the create-database action. It takes Param1 as the result
' variable and Param2 as the database name, and can regenerate or parse the VB code shown in its
' code editor. Load fills the controls from Param1 and Param2, and OK validates them and writes
' them back. Refresh builds the same call that GetVBCode would emit, and Parse reads a call out of
' edited code back into the controls. All captions and messages come from RM, which the caller
' must set before showing the form.
Imports System.CodeDom
Imports CyvoLio.Plugins4

Public Class Creer_Base_de_Donnees_PostgreSQL_Form

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub

    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' RM is not assigned in this class; it relies on the action's Main or Modify having set it
        ' just before ShowDialog.
        Me.CancelButtonText = RM.GetString("CancelButtonText")
        Me.Title = RM.GetString("DisplayName")
        Me.Help_File = RM.GetString("Help_File")
        Me.ActionTextBox1.Tools = Me.Tools
        ' The text box is cleared first so that an empty Param2 leaves it blank rather than
        ' holding earlier text.
        Me.ActionTextBox1.Text = ""

        Me.Boutons_ComboBox.Tools = Me.Tools
        Me.Boutons_ComboBox.SetSelectedVariableName(Me.Param1)

        If Me.Param2 <> Nothing Then Me.ActionTextBox1.Text = Me.Param2
    End Sub
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.OnOKButtonClicked
        ' An empty database name blocks OK, and the dialog stays open with a warning.
        If Me.ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Spaces become underscores, so "ma base" is stored as "ma_base". The corrected text is
        ' what goes into Param2.
        Me.ActionTextBox1.Text = Me.ActionTextBox1.Text.Replace(" ", "_")

        ' An empty selection is stored in Param1, which later produces a bare call instead of an
        ' assignment.
        Me.Param1 = Me.Boutons_ComboBox.GetSelectedVariableName
        Me.Param2 = Me.ActionTextBox1.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Regenerates the editor text from the current controls with the same validation, space
    ''' replacement and assignment-or-bare-call choice as GetVBCode.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        If Me.ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Me.ActionTextBox1.Text = Me.ActionTextBox1.Text.Replace(" ", "_")

        Dim w As New System.IO.StringWriter
        If Me.Boutons_ComboBox.GetSelectedVariableName <> "" Then
            Dim cas As New CodeAssignStatement(New CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName), New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(" & Me.Tools.TransformKeyVariables(Me.ActionTextBox1.Text, True, False) & ")"))
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(cas, w, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            ' With no variable selected, the call is written as a snippet statement, so its text
            ' appears in the editor unchanged.
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(" & Me.Tools.TransformKeyVariables(Me.ActionTextBox1.Text, True, False) & ")"), w, New CodeDom.Compiler.CodeGeneratorOptions)
        End If
        w.Close()
        CodeEditor_Text = w.ToString
    End Sub

    ''' <summary>
    ''' Reads hand-edited code back into the controls. It only looks at statements of the first
    ''' member of the first type in the first namespace, and that member must be a method.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles MyBase.OnParseCodeButtonClick
        If sender IsNot Nothing Then
            If sender.Namespaces.Count > 0 Then
                For Each s As System.CodeDom.CodeStatement In CType(sender.Namespaces(0).Types.Item(0).Members.Item(0), System.CodeDom.CodeMemberMethod).Statements
                    If TypeOf s Is System.CodeDom.CodeAssignStatement Then
                        If TypeOf CType(s, System.CodeDom.CodeAssignStatement).Right Is System.CodeDom.CodeMethodInvokeExpression Then
                            Dim invokedMethod As CodeMethodInvokeExpression = CType(CType(s, System.CodeDom.CodeAssignStatement).Right, System.CodeDom.CodeMethodInvokeExpression)
                            If invokedMethod.Method.MethodName = "CreateNewDataBase_PostgreSQL" Then
                                ' The name is copied only when the first argument is a literal; an
                                ' expression argument leaves the text box as it was.
                                If TypeOf invokedMethod.Parameters.Item(0) Is System.CodeDom.CodePrimitiveExpression Then Me.ActionTextBox1.Text = CType(invokedMethod.Parameters.Item(0), System.CodeDom.CodePrimitiveExpression).Value
                                ' The assignment target becomes the selected variable only when it
                                ' is a plain variable reference.
                                If TypeOf CType(s, System.CodeDom.CodeAssignStatement).Left Is System.CodeDom.CodeVariableReferenceExpression Then Me.Boutons_ComboBox.SetSelectedVariableName(CType(CType(s, System.CodeDom.CodeAssignStatement).Left, System.CodeDom.CodeVariableReferenceExpression).VariableName)
                            End If
                        End If
                    ElseIf TypeOf s Is System.CodeDom.CodeExpressionStatement Then
                        If TypeOf CType(s, System.CodeDom.CodeExpressionStatement).Expression Is System.CodeDom.CodeMethodInvokeExpression Then
                            Dim invokedMethod As CodeMethodInvokeExpression = CType(CType(s, System.CodeDom.CodeExpressionStatement).Expression, System.CodeDom.CodeMethodInvokeExpression)
                            If invokedMethod.Method.MethodName = "CreateNewDataBase_PostgreSQL" Then
                                If TypeOf invokedMethod.Parameters.Item(0) Is System.CodeDom.CodePrimitiveExpression Then Me.ActionTextBox1.Text = CType(invokedMethod.Parameters.Item(0), System.CodeDom.CodePrimitiveExpression).Value
                                ' A call without an assignment clears the selection, matching the
                                ' bare-call form that an empty Param1 produces.
                                Me.Boutons_ComboBox.SetSelectedVariableName(Nothing)
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
End Class

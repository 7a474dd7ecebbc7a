' Edits one GetSingleValueOfRow_PostgreSQL call through a variable picker and three text boxes.
' The load handler fills them from Param1 to Param4, and the OK handler writes them back only when
' every field is filled. The refresh handler turns the fields into a VB assignment for the code
' editor, and the parse handler reads such an assignment back into them. Both handlers must
' therefore keep the same argument order: box 1, box 3, box 2.
Imports CyvoLio.Plugins4

Public Class Obtenir_Cellule_Table_PostgreSQL_Form

    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.CancelButtonText = Variables.RM.GetString("CancelButtonText")

        Me.Title = Variables.RM.GetString("DisplayName")
        Me.Help_File = Variables.RM.GetString("Help_File")

        ActionTextBox1.Tools = Me.Tools
        ActionTextBox1.Text = ""
        ActionTextBox2.Tools = Me.Tools
        ' Box 2 starts at "0" so a new call already has a value there; it is replaced only when
        ' Param3 holds text.
        ActionTextBox2.Text = "0"
        ActionTextBox3.Tools = Me.Tools
        ActionTextBox3.Text = ""
        Boutons_ComboBox.Tools = Me.Tools
        Boutons_ComboBox.SetSelectedVariableName(Me.Param1)

        ' In VB, comparing a String with Nothing is also True for "", so an empty parameter keeps
        ' the default set above instead of blanking the box.
        If Not (Me.Param2 = Nothing) Then
            ActionTextBox1.Text = Me.Param2
        End If

        If Not (Me.Param3 = Nothing) Then
            ActionTextBox2.Text = Me.Param3
        End If

        If Not (Me.Param4 = Nothing) Then
            ActionTextBox3.Text = Me.Param4
        End If
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles Me.OnOKButtonClicked
        ' All four inputs are required; Param1 to Param4 stay unchanged unless every one is
        ' filled, and otherwise a warning is shown and the dialog stays open.
        If Not (ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" OrElse ActionTextBox2.Text = "" OrElse ActionTextBox3.Text = "") Then
            Param1 = Boutons_ComboBox.GetSelectedVariableName

            Param2 = ActionTextBox1.Text
            Param3 = ActionTextBox2.Text
            Param4 = ActionTextBox3.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Not (ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" OrElse ActionTextBox2.Text = "" OrElse ActionTextBox3.Text = "") Then

            Dim sw As New System.IO.StringWriter
            ' Boxes 1 and 3 go through TransformKeyVariables with True as the first flag and box 2
            ' with False, and box 2 is passed last. For variable total and boxes a, b, c this
            ' gives total = CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL(<a>, <c>,
            ' <b>).
            Dim res As New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox3.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ")"))

            Dim prov As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
            prov.GenerateCodeFromStatement(res, sw, New CodeDom.Compiler.CodeGeneratorOptions)
            sw.Close()

            ' Only the editor text is replaced here; Param1 to Param4 change only when OK is
            ' pressed.
            CodeEditor_Text = sw.ToString

        Else
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If Not sender Is Nothing Then
            If sender.Namespaces.Count > 0 Then

                ' Only the first member of the first type in the first namespace is scanned, as a
                ' method body; each matching assignment overwrites the fields, so the last one
                ' wins.
                For Each statement As CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements

                    If TypeOf statement Is CodeDom.CodeAssignStatement Then
                        If TypeOf DirectCast(statement, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                            Dim invoke As CodeDom.CodeMethodInvokeExpression = DirectCast(statement, CodeDom.CodeAssignStatement).Right
                            ' At least three arguments are needed. Argument 0 goes to box 1,
                            ' argument 1 to box 3 and argument 2 to box 2, mirroring the refresh
                            ' handler; non-literal arguments leave their box unchanged.
                            If invoke.Method.MethodName = "GetSingleValueOfRow_PostgreSQL" AndAlso invoke.Parameters.Count > 2 Then
                                If TypeOf invoke.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                                    ActionTextBox1.Text = CType(invoke.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                                End If
                                If TypeOf invoke.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                                    ActionTextBox3.Text = CType(invoke.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                                End If
                                If TypeOf invoke.Parameters(2) Is CodeDom.CodePrimitiveExpression Then
                                    ActionTextBox2.Text = CType(invoke.Parameters(2), CodeDom.CodePrimitiveExpression).Value
                                End If
                                If TypeOf DirectCast(statement, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                                    Boutons_ComboBox.SetSelectedVariableName(CType(DirectCast(statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
End Class

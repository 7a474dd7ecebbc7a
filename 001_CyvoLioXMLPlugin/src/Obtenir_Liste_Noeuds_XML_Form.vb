' A dialog that edits the action's source variable (Param1) and target array variable (Param2),
' plus an optional code editor. On Load it sets both pickers from the parameters the caller set.
' OK requires both names, stores them and closes with OK. The refresh button writes the same
' statement that GetVBCode builds into the editor. The parse button reads a parsed CodeDom unit
' and selects the two variables back out of it. Its strings come from Variables.RM, which the
' action creates before opening the dialog.
Imports System.CodeDom
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

Public Class Obtenir_Liste_Noeuds_XML_Form

    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me
            .CancelButtonText = Variables.RM.GetString("CancelButtonText")
            .Title = Variables.RM.GetString("DisplayName")

            .Help_File = Variables.RM.GetString("Help_File")

            .ParseCode_Button_Visible = True

            .VariablesComboBox1.Tools = .Tools
            ' Param1 and Param2 must be set by the caller before the form is shown, because Load
            ' reads them here.
            .VariablesComboBox1.SetSelectedVariableName(.Param1)

            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param2)


        End With

    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.OnOKButtonClicked
        With Me
            ' If either name is empty, a message is shown and the sub exits without setting
            ' DialogResult, so the dialog stays open for correction.
            If .VariablesComboBox1.GetSelectedVariableName() = "" OrElse .ComboBox1.GetSelectedVariableName = "" Then
                MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .VariablesComboBox1.GetSelectedVariableName()
            .Param2 = .ComboBox1.GetSelectedVariableName

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        If Me.VariablesComboBox1.GetSelectedVariableName = "" OrElse Me.ComboBox1.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim CodeWriter As New System.IO.StringWriter

        ' The snippet text is identical to GetVBCode's, so the previewed code matches what the
        ' action emits when custom code is off.
        Dim Snippet As New System.CodeDom.CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(" & Me.VariablesComboBox1.GetSelectedVariableName() & ".Elements))")
        CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New System.CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Me.ComboBox1.GetSelectedVariableName), Snippet), CodeWriter, New CodeDom.Compiler.CodeGeneratorOptions)

        CodeWriter.Close()
        ' Editor contents are replaced outright, and any hand edits are lost.
        Me.CodeEditor_Text = CodeWriter.ToString()
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles MyBase.OnParseCodeButtonClick
        If Not sender Is Nothing Then
            If sender.Namespaces.Count > 0 Then
                ' Only the first member of the first type in the first namespace is read, and it
                ' is taken to be the method that holds the parsed statements.
                For Each S As CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), System.CodeDom.CodeMemberMethod).Statements
                    If TypeOf S Is CodeDom.CodeAssignStatement Then
                        If TypeOf DirectCast(S, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression AndAlso TypeOf DirectCast(S, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeObjectCreateExpression Then
                            ' The target is selected from any variable = New ... assignment, even
                            ' when its argument does not go on to match the Cast pattern.
                            Me.ComboBox1.SetSelectedVariableName(DirectCast(DirectCast(S, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)

                            ' The source is recognised only as New X(Cast(...)), with one Cast
                            ' argument that is a property named Elements. For example, liste = New
                            ' List(Of Object)(Enumerable.Cast(Of Object)(doc.Elements)) selects
                            ' "liste" and "doc". Statements that do not match are skipped, and a
                            ' later match overwrites earlier selections.
                            If DirectCast(DirectCast(S, CodeDom.CodeAssignStatement).Right, CodeDom.CodeObjectCreateExpression).Parameters.Count = 1 AndAlso TypeOf DirectCast(DirectCast(S, CodeDom.CodeAssignStatement).Right, CodeDom.CodeObjectCreateExpression).Parameters(0) Is CodeDom.CodeMethodInvokeExpression Then
                                Dim InvokeExpression As CodeDom.CodeMethodInvokeExpression = DirectCast(DirectCast(DirectCast(S, CodeDom.CodeAssignStatement).Right, CodeDom.CodeObjectCreateExpression).Parameters(0), CodeDom.CodeMethodInvokeExpression)
                                If InvokeExpression.Method.MethodName = "Cast" AndAlso InvokeExpression.Parameters.Count = 1 AndAlso TypeOf InvokeExpression.Parameters(0) Is CodeDom.CodePropertyReferenceExpression AndAlso DirectCast(InvokeExpression.Parameters(0), CodeDom.CodePropertyReferenceExpression).PropertyName = "Elements" Then
                                    Me.VariablesComboBox1.SetSelectedVariableName(DirectCast(DirectCast(InvokeExpression.Parameters(0), CodeDom.CodePropertyReferenceExpression).TargetObject, CodeDom.CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class

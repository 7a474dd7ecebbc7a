' Dialog for the stop action that edits Param1, the name of the WPF media element to stop. On load
' it titles the window from resources and fills WindowsComboBox1 with the project's media element
' controls, and OK checks that one is chosen before storing it. The refresh button writes the
' matching Stop call into the code editor. The parse button reads hand-written code back,
' selecting the control whose Stop call it finds. RM is read here but never assigned, so it must
' already hold the resources when the form loads.
Imports System.Resources
Imports CyvoLio.Plugins4

Public Class MediaElement_Stop_Form
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            .ParseCode_Button_Visible = True

            ' Tools and the type filter are set before ReloadControlsList, and the list is loaded
            ' before SetSelectedControl, so the saved Param1 can be found among the items.
            .WindowsComboBox1.Tools = .Tools
            .WindowsComboBox1.ControlsTypesToShow.Add("CyvoLio.SZC.WPFDesigner.Controls.MediaElement")
            .WindowsComboBox1.ReloadControlsList()
            .WindowsComboBox1.SetSelectedControl(.Param1)
        End With

    End Sub
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' An empty selection shows a warning and leaves the dialog open with Param1 unchanged.
            If .WindowsComboBox1.GetSelectedControl = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                .Param1 = .WindowsComboBox1.GetSelectedControl
            End If

            ' Setting DialogResult to OK is what makes the caller's ShowDialog report success.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If WindowsComboBox1.GetSelectedControl = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            Dim expression As CodeDom.CodeMethodInvokeExpression
            Dim writer As New IO.StringWriter
            ' This uses the same rule as the play action's GetVBCode: "Me.X" yields Me.X.Stop()
            ' through a this reference, while any other name is emitted as written.
            If WindowsComboBox1.GetSelectedControl.StartsWith("Me.") Then
                expression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeFieldReferenceExpression(New CodeDom.CodeThisReferenceExpression, WindowsComboBox1.GetSelectedControl.Substring(3)), "Stop"))
            Else
                expression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeTypeReferenceExpression(WindowsComboBox1.GetSelectedControl), "Stop"))
            End If

            ' The expression is rendered as VB text and replaces whatever the code editor held.
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(expression, writer, New CodeDom.Compiler.CodeGeneratorOptions)
            writer.Close()

            CodeEditor_Text = writer.ToString
        End If
    End Sub
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' Only the first method of the first type in the first namespace is scanned; each
        ' expression statement there that calls Stop on a property reference selects that
        ' property.
        If Not (sender Is Nothing) AndAlso sender.Namespaces.Count > 0 Then
            For Each st As CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                If TypeOf st Is CodeDom.CodeExpressionStatement Then
                    If TypeOf DirectCast(st, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                        Dim expression As CodeDom.CodeMethodInvokeExpression
                        expression = DirectCast(DirectCast(st, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)

                        If expression.Method.MethodName = "Stop" Then
                            If TypeOf expression.Method.TargetObject Is CodeDom.CodePropertyReferenceExpression Then
                                ' The name is tried first with the "Me." prefix used for window
                                ' controls, then bare if that fails; for example,
                                ' Me.Player1.Stop() tries "Me.Player1" before "Player1".
                                If WindowsComboBox1.SetSelectedControl("Me." & DirectCast(expression.Method.TargetObject, CodeDom.CodePropertyReferenceExpression).PropertyName) = False Then
                                    WindowsComboBox1.SetSelectedControl(DirectCast(expression.Method.TargetObject, CodeDom.CodePropertyReferenceExpression).PropertyName)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

End Class

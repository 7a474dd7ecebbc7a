''' <summary>
''' Edits a MediaElement pause action. Load localizes the form, limits the control picker to
''' MediaElement controls and selects the control stored in Param1. OK rejects an empty selection
''' with a warning; otherwise it stores the selection in Param1 and closes with OK, while Cancel
''' closes with Cancel. Refresh writes the Pause call as code text, turning "Me.Player" into a field
''' on Me (Me.Player.Pause()) and using any other name as a type reference. Parse reads the first
''' member method of the first type in the first namespace and, for each Pause call on a property
''' reference, selects "Me." plus the property name, falling back to the bare name.
''' </summary>
Public Class MediaElement_Pause_Form


    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.CancelButtonText = RM.GetString("CancelButtonText")
        Me.Title = RM.GetString("DisplayName")
        Me.Help_File = RM.GetString("Help_File")
        Me.ParseCode_Button_Visible = True
        Me.WindowsComboBox1.Tools = Me.Tools
        Me.WindowsComboBox1.ControlsTypesToShow.Add("CyvoLio.SZC.WPFDesigner.Controls.MediaElement")
        Me.WindowsComboBox1.ReloadControlsList()
        Me.WindowsComboBox1.SetSelectedControl(Me.Param1)
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        If Me.WindowsComboBox1.GetSelectedControl() = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.Param1 = Me.WindowsComboBox1.GetSelectedControl()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If WindowsComboBox1.GetSelectedControl() = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim myCode As Global.System.CodeDom.CodeMethodInvokeExpression

        Dim sw As New IO.StringWriter()
        If Me.WindowsComboBox1.GetSelectedControl().StartsWith("Me.") Then
            myCode = New Global.System.CodeDom.CodeMethodInvokeExpression(New Global.System.CodeDom.CodeMethodReferenceExpression(New Global.System.CodeDom.CodeFieldReferenceExpression(New Global.System.CodeDom.CodeThisReferenceExpression, Me.WindowsComboBox1.GetSelectedControl().Substring(3)), "Pause"))
        Else
            myCode = New Global.System.CodeDom.CodeMethodInvokeExpression(New Global.System.CodeDom.CodeMethodReferenceExpression(New Global.System.CodeDom.CodeTypeReferenceExpression(Me.WindowsComboBox1.GetSelectedControl()), "Pause"))
        End If

        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(myCode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions())

        sw.Close()

        CodeEditor_Text = sw.ToString()
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        If Not sender Is Nothing Then
            If sender.Namespaces.Count > 0 Then
                For Each statement As Global.System.CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), Global.System.CodeDom.CodeMemberMethod).Statements
                    If TypeOf statement Is Global.System.CodeDom.CodeExpressionStatement Then
                        If TypeOf CType(statement, Global.System.CodeDom.CodeExpressionStatement).Expression Is Global.System.CodeDom.CodeMethodInvokeExpression Then
                            Dim expression As System.CodeDom.CodeMethodInvokeExpression = CType(CType(statement, Global.System.CodeDom.CodeExpressionStatement).Expression, Global.System.CodeDom.CodeMethodInvokeExpression)
                            If expression.Method.MethodName = "Pause" Then
                                If TypeOf expression.Method.TargetObject Is CodeDom.CodePropertyReferenceExpression Then
                                    If Not Me.WindowsComboBox1.SetSelectedControl("Me." & CType(expression.Method.TargetObject, CodeDom.CodePropertyReferenceExpression).PropertyName) Then
                                        Me.WindowsComboBox1.SetSelectedControl(CType(expression.Method.TargetObject, CodeDom.CodePropertyReferenceExpression).PropertyName)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
End Class

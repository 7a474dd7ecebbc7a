' Provides the dialog for choosing which MediaElement to play and keeps its code editor in step
' with that choice. On load, the control picker lists only MediaElement controls and preselects
' Param1. OK checks that a control is selected and stores it in Param1. The refresh button builds
' a Play call from the current selection as VB text. The parse button goes the other way: it reads
' Play calls in parsed code and selects their target in the picker.
Imports CyvoLio.Plugins4

Public Class MediaElement_Play_Form


    Private Sub FonctionForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Me.CancelButtonText = Variables.RM.GetString("CancelButtonText")
        Me.Title = Variables.RM.GetString("DisplayName")
        Me.Help_File = Variables.RM.GetString("Help_File")

        Me.ParseCode_Button_Visible = True

        Me.WindowsComboBox1.Tools = Me.Tools
        Me.WindowsComboBox1.ControlsTypesToShow.Add("CyvoLio.SZC.WPFDesigner.Controls.MediaElement")
        Me.WindowsComboBox1.ReloadControlsList()

        Me.WindowsComboBox1.SetSelectedControl(Me.Param1)
 
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked

        ' With nothing selected, the message box appears and the dialog stays open, because
        ' neither DialogResult nor Close is reached.
        If Me.WindowsComboBox1.GetSelectedControl() = "" Then
            MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.Param1 = Me.WindowsComboBox1.GetSelectedControl()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick

        If WindowsComboBox1.GetSelectedControl() = "" Then
            MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim myStringWrite As New System.IO.StringWriter
        Dim MethodExpression As CodeDom.CodeMethodInvokeExpression

        ' Builds the call the same way as MediaElement_Pause.GetVBCode, but with "Play". For
        ' example, "Me.Video1" becomes a field reference Video1 on Me, which the VB generator
        ' writes as Me.Video1.Play().
        If WindowsComboBox1.GetSelectedControl.StartsWith("Me.") Then
            MethodExpression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeFieldReferenceExpression(New CodeDom.CodeThisReferenceExpression, WindowsComboBox1.GetSelectedControl.Substring(3)), "Play"))
        Else
            MethodExpression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeTypeReferenceExpression(WindowsComboBox1.GetSelectedControl), "Play"))
        End If

        Dim currentProvider As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
        currentProvider.GenerateCodeFromExpression(MethodExpression, myStringWrite, New System.CodeDom.Compiler.CodeGeneratorOptions())

        myStringWrite.Close()

        Me.CodeEditor_Text = myStringWrite.ToString()
    End Sub

    ''' <summary>
    ''' The sender is the parsed compile unit. Only the first member of the first type in the first
    ''' namespace is scanned, and it must be a method for the cast to succeed. When the unit is
    ''' missing or has no namespaces, nothing changes.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick

        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then
            Exit Sub
        End If

        For Each statement As CodeDom.CodeStatement In DirectCast(sender.Namespaces.Item(0).Types.Item(0).Members.Item(0), CodeDom.CodeMemberMethod).Statements
            If TypeOf (statement) Is CodeDom.CodeExpressionStatement AndAlso TypeOf (DirectCast(statement, CodeDom.CodeExpressionStatement)).Expression Is CodeDom.CodeMethodInvokeExpression Then

                Dim MethodExpression As CodeDom.CodeMethodInvokeExpression = DirectCast(DirectCast(statement, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)

                If MethodExpression.Method.MethodName = "Play" Then
                    If TypeOf MethodExpression.Method.TargetObject Is CodeDom.CodePropertyReferenceExpression Then

                        ' Only Play calls whose target is a property reference are recognised. The
                        ' picker is tried first with the "Me."-prefixed name, and if that fails,
                        ' with the bare name. If several Play calls match, the last one wins.
                        If Me.WindowsComboBox1.SetSelectedControl("Me." + DirectCast(MethodExpression.Method.TargetObject, CodeDom.CodePropertyReferenceExpression).PropertyName) = False Then
                            Me.WindowsComboBox1.SetSelectedControl(DirectCast(MethodExpression.Method.TargetObject, CodeDom.CodePropertyReferenceExpression).PropertyName)
                        End If

                    End If
                End If

            End If
        Next

    End Sub

End Class

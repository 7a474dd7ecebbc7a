' Dialog for a text-sharing action, built like the image dialog but targeting ShareText and
' starting with an empty box instead of a default file name. Callers set Tools and Param1 first;
' Load seeds the box from them, OK saves the box to Param1 and closes with OK, refresh regenerates
' the ShareText preview, and parse pulls a literal argument back into the box.
Imports System.CodeDom

Public Class Partager_Texte_Form
    Inherits Plugins4.ActionForm

#Region "Form Events"

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Spécifier les titres
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            .ActionTextBox1.Tools = .Tools
            ' With no default, a new action shows an empty box, and OK stays blocked until text is
            ' typed.
            .ActionTextBox1.Text = ""
            If .Param1 <> Nothing Then .ActionTextBox1.Text = .Param1
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' The check is on the raw text, so a single space passes and is saved as Param1.
            If .ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .ActionTextBox1.Text
            .DialogResult = Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw As New IO.StringWriter
        ' Gives the same result as the If/Then form in the image dialog: "Await " when the async
        ' box is ticked, otherwise empty.
        Dim awaitString As String = If(Async_CheckBox_Checked, "Await ", "")
        ' TransformKeyVariables gets the box text with both flags True, as in the image action, so
        ' key-variable tokens are treated the same way in the preview.
        Dim snip = New CodeDom.CodeSnippetExpression("e = " & awaitString & "CyvoLio_WinRTPlugin.ShareText(e, " & Tools.TransformKeyVariables(ActionTextBox1.Text, True, True) & ")")
        Dim provider As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
        provider.GenerateCodeFromExpression(snip, sw, New CodeDom.Compiler.CodeGeneratorOptions())
        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' No compile unit or no namespace leaves the box unchanged.
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub

        Dim invokeExpression As CodeDom.CodeMethodInvokeExpression
        ' Only the top-level statements of that first member are walked; statements nested inside
        ' blocks are not visited.
        For Each Statement As CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
            If TypeOf Statement Is CodeDom.CodeAssignStatement Then
                If TypeOf DirectCast(Statement, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then

                    'Ajouter le code à la liste
                    invokeExpression = DirectCast(DirectCast(Statement, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)
                    ' Only a ShareText call whose text (after e) is a literal updates the box; calls
                    ' built from variables are skipped. If several match, the last one wins.
                    If invokeExpression.Method.MethodName = "ShareText" AndAlso invokeExpression.Parameters.Count >= 2 AndAlso TypeOf invokeExpression.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                        ActionTextBox1.Text = CStr(DirectCast(invokeExpression.Parameters(1), CodeDom.CodePrimitiveExpression).Value)

                    End If
                End If
            End If
        Next
    End Sub

#End Region

End Class

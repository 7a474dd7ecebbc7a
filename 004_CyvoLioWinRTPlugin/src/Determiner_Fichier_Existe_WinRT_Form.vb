' Dialog that sets up a file-existence check by holding two values: Param1, the file-name
' expression text, and Param2, the name of the variable that receives the result. Load copies
' these into the text box and variable combo, OK validates them and writes them back, and Cancel
' closes without saving. Refresh turns the current inputs into one Visual Basic assignment through
' CodeDom. Parse does the reverse, filling the controls from a parsed compile unit.
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO

Public Class Determiner_Fichier_Existe_WinRT_Form

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            .Texte_Message_ActionTextBox.Tools = .Tools
            ' Default shown when Param1 is empty; in VB, comparing a String with Nothing treats
            ' Nothing as "", so an empty Param1 also keeps this default.
            .Texte_Message_ActionTextBox.Text = "File.txt"

            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param2)

            If .Param1 <> Nothing Then
                .Texte_Message_ActionTextBox.Text = .Param1
            End If
        End With

    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both values are required, so nothing is stored and the dialog stays open while
            ' either is empty.
            If .Texte_Message_ActionTextBox.Text = "" OrElse .ComboBox1.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Texte_Message_ActionTextBox.Text
            .Param2 = .ComboBox1.GetSelectedVariableName

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Texte_Message_ActionTextBox.Text = "" OrElse ComboBox1.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw = New StringWriter
        Dim InvokeExpression As CodeMethodInvokeExpression
        Dim provider As CodeDomProvider
        Dim options = New System.CodeDom.Compiler.CodeGeneratorOptions

        ' The Await prefix is put into the type-reference name, so with Async checked, file
        ' "File.txt" and variable Found, the output reads "Found = Await
        ' CyvoLio_WinRTPlugin.FileExists(...)".
        Dim awaitString = If(Async_CheckBox_Checked, "Await ", "")

        ' A snippet expression emits the transformed text verbatim, not as a quoted literal.
        InvokeExpression = New CodeMethodInvokeExpression(New CodeTypeReferenceExpression(awaitString & "CyvoLio_WinRTPlugin"), "FileExists", New CodeExpression() {New CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, True, True))})
        provider = CodeDomProvider.CreateProvider("VB")
        provider.GenerateCodeFromStatement(New CodeAssignStatement(New CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName), InvokeExpression), sw, options)

        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick

        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Only the statements of the first member of the first type are read.
            For Each Statement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                Dim InvokeExpression As CodeMethodInvokeExpression
                If TypeOf Statement Is CodeAssignStatement AndAlso TypeOf DirectCast(Statement, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                    ' Any assignment to a variable sets the combo, even one that is not a
                    ' FileExists call, so the last matching statement wins.
                    ComboBox1.SetSelectedVariableName(DirectCast(DirectCast(Statement, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                    If TypeOf DirectCast(Statement, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                        InvokeExpression = DirectCast(DirectCast(Statement, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                        ' The text box is restored only when the first argument parsed as a
                        ' literal.
                        If InvokeExpression.Method.MethodName = "FileExists" AndAlso InvokeExpression.Parameters.Count > 0 AndAlso TypeOf InvokeExpression.Parameters(0) Is CodePrimitiveExpression Then
                            Texte_Message_ActionTextBox.Text = DirectCast(InvokeExpression.Parameters(0), CodePrimitiveExpression).Value
                        End If
                    End If
                End If
            Next
        End If
    End Sub

End Class

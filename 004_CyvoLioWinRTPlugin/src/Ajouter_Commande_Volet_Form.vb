Imports System.Resources
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' Param1 is the command's label (key variables allowed), Param2 the name of the Sub the command
''' calls, written after AddressOf as it is.
''' </summary>
Public Class Ajouter_Commande_Volet_Form

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        'languagize all existing controls and properties
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            'Load Params value into the interface
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""
            If .Param1 <> Nothing Then .ActionTextBox1.Text = .Param1
            .TextBox1.Text = .Param2
        End With
    End Sub

    ''' <summary>
    ''' Both the label and the Sub name are required; on refusal the form stays open.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        If ActionTextBox1.Text = "" OrElse TextBox1.Text.Trim = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
        Else
            Param1 = ActionTextBox1.Text
            Param2 = TextBox1.Text.Trim

            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the same expression as Ajouter_Commande_Volet.GetVBCode. Change both together.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If ActionTextBox1.Text = "" OrElse TextBox1.Text.Trim = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
        Else
            Dim sw As New System.IO.StringWriter
            Dim MyExpression As New CodeSnippetExpression("e.Request.ApplicationCommands.Add(New Windows.UI.ApplicationSettings.SettingsCommand(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, True) & ", " & Tools.TransformKeyVariables(ActionTextBox1.Text, True, True) & ", AddressOf " & TextBox1.Text.Trim & "))")
            Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB").GenerateCodeFromExpression(MyExpression, sw, New CodeGeneratorOptions())
            sw.Close()
            CodeEditor_Text = sw.ToString
        End If
    End Sub

    ''' <summary>
    ''' Reads back an Add(New SettingsCommand("label", "label", AddressOf Sub)) call: a literal label
    ''' and the Sub after AddressOf.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each statement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                If TypeOf statement Is CodeExpressionStatement AndAlso TypeOf DirectCast(statement, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                    With DirectCast(DirectCast(statement, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                        If .Method.MethodName = "Add" AndAlso .Parameters.Count = 1 AndAlso TypeOf .Parameters(0) Is CodeObjectCreateExpression Then
                            Dim command As CodeObjectCreateExpression = DirectCast(.Parameters(0), CodeObjectCreateExpression)
                            If command.Parameters.Count = 3 Then
                                If TypeOf command.Parameters(1) Is CodePrimitiveExpression Then ActionTextBox1.Text = CStr(DirectCast(command.Parameters(1), CodePrimitiveExpression).Value)
                                If TypeOf command.Parameters(2) Is CodeSnippetExpression Then TextBox1.Text = DirectCast(command.Parameters(2), CodeSnippetExpression).Value.Replace("AddressOf", "").Trim
                            End If
                        End If
                    End With
                End If
            Next
        End If
    End Sub
End Class

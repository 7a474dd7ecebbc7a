Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO

''' <summary>
''' Param1 is the address to download, Param2 the local file name, Param3 the optional variable
''' that receives the result.
''' </summary>
Public Class Telecharger_Fichier_Form

    ''' <summary>
    ''' Gives both text boxes and the combo box the project's Tools, so the Insert buttons and the
    ''' variable list show this project's variables.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            .Adresse_ActionTextBox.Tools = .Tools
            .Fichier_ActionTextBox.Tools = .Tools
            .VariablesComboBox1.Tools = .Tools

            ' A new action starts on these samples; stored parameters replace them.
            .Adresse_ActionTextBox.Text = "http://www.domain.com/File.txt"
            .Fichier_ActionTextBox.Text = "File.txt"
            ' In VB an empty string equals Nothing, so an empty stored Param1 or Param2 also
            ' leaves the sample in place.
            If .Param1 <> Nothing Then .Adresse_ActionTextBox.Text = .Param1
            If .Param2 <> Nothing Then .Fichier_ActionTextBox.Text = .Param2
            .VariablesComboBox1.SetSelectedVariableName(.Param3)
        End With
    End Sub

    ''' <summary>
    ''' Param1 to Param3 are written only after the check passes, and only this path sets
    ''' DialogResult to OK.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' The address and the file name are required; on refusal the form stays open.
            If .Adresse_ActionTextBox.Text = "" OrElse .Fichier_ActionTextBox.Text = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Adresse_ActionTextBox.Text
            .Param2 = .Fichier_ActionTextBox.Text
            .Param3 = .VariablesComboBox1.GetSelectedVariableName

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Closing with Cancel leaves Param1 to Param3 as they were loaded.
    ''' </summary>
    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the same call as Telecharger_Fichier.GetVBCode; the two must change together.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same check as on OK, so code is never generated with an empty argument.
        If Adresse_ActionTextBox.Text = "" OrElse Fichier_ActionTextBox.Text = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw = New StringWriter
        ' The "Await " text goes in front of the module name inside the type reference, so the
        ' generated call reads Await CyvoLio_WinRTPlugin.DownloadFileSync(...) when the async box
        ' is checked.
        Dim awaitString = If(Async_CheckBox_Checked, "Await ", "")
        ' The arguments are snippets, emitted verbatim after TransformKeyVariables has turned key
        ' variables such as %(VARIABLE=name)% into code.
        Dim InvokeExpression As New CodeMethodInvokeExpression(New CodeTypeReferenceExpression(awaitString & "CyvoLio_WinRTPlugin"), "DownloadFileSync",
                                                               New CodeSnippetExpression(Tools.TransformKeyVariables(Adresse_ActionTextBox.Text, True, True)),
                                                               New CodeSnippetExpression(Tools.TransformKeyVariables(Fichier_ActionTextBox.Text, True, True)))
        ' With no variable chosen, only the call expression is written. With a variable such as
        ' "ok", an assignment is written instead: ok = CyvoLio_WinRTPlugin.DownloadFileSync(...).
        If VariablesComboBox1.GetSelectedVariableName = "" Then
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(InvokeExpression, sw, New CodeGeneratorOptions)
        Else
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeAssignStatement(New CodeVariableReferenceExpression(VariablesComboBox1.GetSelectedVariableName), InvokeExpression), sw, New CodeGeneratorOptions)
        End If
        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    ''' <summary>
    ''' Reads back a DownloadFileSync call, bare or assigned; only literal arguments are copied.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' A unit with no namespace means the editor text did not parse, so nothing is read back.
        ' Otherwise the first member of the first type is taken as the method holding the
        ' statements.
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each Statement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                Dim InvokeExpression As CodeMethodInvokeExpression = Nothing
                Dim Target As String = Nothing
                ' A bare call statement leaves Target as Nothing.
                If TypeOf Statement Is CodeExpressionStatement AndAlso TypeOf DirectCast(Statement, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                    InvokeExpression = DirectCast(DirectCast(Statement, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                ElseIf TypeOf Statement Is CodeAssignStatement AndAlso TypeOf DirectCast(Statement, CodeAssignStatement).Right Is CodeMethodInvokeExpression AndAlso TypeOf DirectCast(Statement, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                    InvokeExpression = DirectCast(DirectCast(Statement, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                    Target = DirectCast(DirectCast(Statement, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName
                End If
                ' Statements are matched by method name and argument count only, and the qualifier
                ' is not checked. When several statements match, each overwrites the fields, so
                ' the last one wins.
                If InvokeExpression IsNot Nothing AndAlso InvokeExpression.Method.MethodName = "DownloadFileSync" AndAlso InvokeExpression.Parameters.Count = 2 Then
                    ' Arguments that are not literals, such as expressions built from variables,
                    ' leave the text boxes as they were.
                    If TypeOf InvokeExpression.Parameters(0) Is CodePrimitiveExpression Then Adresse_ActionTextBox.Text = DirectCast(InvokeExpression.Parameters(0), CodePrimitiveExpression).Value
                    If TypeOf InvokeExpression.Parameters(1) Is CodePrimitiveExpression Then Fichier_ActionTextBox.Text = DirectCast(InvokeExpression.Parameters(1), CodePrimitiveExpression).Value
                    ' For a bare call, Target is Nothing when it is passed here.
                    VariablesComboBox1.SetSelectedVariableName(Target)
                End If
            Next
        End If
    End Sub

End Class

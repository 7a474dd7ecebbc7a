' Dialog that edits two action parameters: Param1 holds the target variable name and Param2 holds
' the table text. Load copies both into the controls and OK validates them and writes them back.
' The refresh and parse handlers convert between those controls and the code editor. Refresh emits
' an assignment that calls GetColumnsCountTable_PostgreSQL, and parse reads such an assignment
' back into the controls. Tools is handed to both controls at load, before Param1 is selected or
' any text is transformed.
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler

Public Class Nombre_Colonnes_Table_PostgreSQL_Form

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            ' Title, cancel text and help file come from the localized strings held in RM.
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            'Mise en place des parametres du controle RefreshCodeEditor
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' In Visual Basic, comparing a String to Nothing treats Nothing as empty, so a missing
            ' or empty Param2 both leave the text box blank.
            If .Param2 <> Nothing Then
                .ActionTextBox1.Text = .Param2
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both fields are required; on failure the message is shown and the dialog stays open
            ' with Param1 and Param2 unchanged.
            If .ActionTextBox1.Text = "" OrElse .Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .Param2 = .ActionTextBox1.Text
            .DialogResult = DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same check as OK, so the editor is never filled with an assignment that
        ' lacks a target or an argument.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim Writer As New IO.StringWriter()
        ' The table text goes through TransformKeyVariables before being inserted as a raw
        ' snippet. With variable Nb this gives Nb =
        ' CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL(...).
        Dim MyAction As New CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))
        ' The VB provider renders this single statement, and the resulting text replaces whatever
        ' the code editor held.
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(MyAction, Writer, New CodeGeneratorOptions())
        Writer.Close()
        CodeEditor_Text = Writer.ToString
    End Sub

    ''' <summary>
    ''' The sender carries the parsed editor code; only the first member of the first type in the
    ''' first namespace is scanned.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub
        Dim Method As CodeMemberMethod = sender.Namespaces(0).Types(0).Members(0)
        For Each statement As CodeStatement In Method.Statements
            If TypeOf statement Is CodeAssignStatement Then
                If TypeOf CType(statement, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                    Dim MyFonction As CodeMethodInvokeExpression = CType(statement, CodeAssignStatement).Right
                    If MyFonction.Method.MethodName = "GetColumnsCountTable_PostgreSQL" Then
                        ' Only a literal first argument is copied back, so an expression argument
                        ' leaves the text box as it was, while the target variable is still
                        ' selected.
                        If TypeOf MyFonction.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                            ActionTextBox1.Text = CType(MyFonction.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If
                        If TypeOf CType(statement, CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                            Boutons_ComboBox.SetSelectedVariableName(CType(CType(statement, CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If
                    End If
                End If
            End If
        Next
    End Sub
End Class

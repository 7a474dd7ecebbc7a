Imports CyvoLio.Plugins4

''' <summary>
''' Settings dialog for the action. Before ShowDialog the caller sets Tools, and on modify also
''' Param1. RM must already be set.
''' </summary>
Public Class Creer_Document_XML_Form

    ''' <summary>
    ''' Load initial datas when form is openning
    ''' </summary>
    ''' <param name="sender">Object which call this event</param>
    ''' <param name="e">EventArg</param>
    ''' <remarks></remarks>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me

            ' Depends on Variables.RM having been set by Creer_Document_XML before the form
            ' opened.
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            'Init tools property for VariablesComboboxx
            .VariablesComboBox1.Tools = .Tools
            ' For a new action Param1 is still unset, so no variable is preselected.
            .VariablesComboBox1.SetSelectedVariableName(.Param1)

        End With
    End Sub

    ''' <summary>
    ''' This Event occurs when user click on Ok Button on form buttons
    ''' </summary>
    ''' <param name="sender">Object sender that call this event</param>
    ''' <param name="e">EventArg</param>
    ''' <remarks></remarks>
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        ' An empty name keeps the dialog open and leaves Param1 unchanged.
        With Me
            'Param not initialized or variable doesn't exist
            If .VariablesComboBox1.GetSelectedVariableName = "" Then MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation) : Exit Sub

            'Save Params
            .Param1 = .VariablesComboBox1.GetSelectedVariableName

            ' Main and Modify save Param1 and the code only when the result is OK.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' This event occurs when user click on Cancel button on form buttons
    ''' </summary>
    ''' <param name="sender">Object which call this event</param>
    ''' <param name="e">EventArg</param>
    ''' <remarks></remarks>
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' Cancel leaves Param1 and the stored code unchanged.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This event occurs when the user click on refresh code button
    ''' </summary>
    ''' <param name="sender">Object which call this event</param>
    ''' <param name="e">EventArg</param>
    ''' <remarks></remarks>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick

        'Param not initialized or variable doesn't exist
        If VariablesComboBox1.GetSelectedVariableName = "" Then MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation) : Exit Sub

        'If CodeEditor is not displayer, generate code and put it into CodeEditorText property
        Dim CodeWriter As New System.IO.StringWriter
        Dim provider As System.CodeDom.Compiler.CodeDomProvider = Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB")
        ' Same expression as GetVBCode, so the editor shows what would be generated. Both must be
        ' changed together.
        provider.GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(VariablesComboBox1.GetSelectedVariableName), New CodeDom.CodeSnippetExpression("New System.Xml.Linq.XDocument(New System.Xml.Linq.XDeclaration(""1.0"", ""UTF-8"", Nothing))")), CodeWriter, New System.CodeDom.Compiler.CodeGeneratorOptions)
        CodeWriter.Close()
        ' Replaces whatever the user typed in the code editor.
        CodeEditor_Text = CodeWriter.ToString

    End Sub

    ''' <summary>
    ''' This event occurs when the user code is parsing
    ''' </summary>
    ''' <param name="sender">The code to parse</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks></remarks>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick

        ' Check that the code exists 
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then

            'Try fill controls with code properties
            For Each Statement As System.CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), System.CodeDom.CodeMemberMethod).Statements

                'Check the kind of statement
                If TypeOf Statement Is System.CodeDom.CodeAssignStatement Then

                    'Parse the code 
                    With CType(Statement, System.CodeDom.CodeAssignStatement)
                        'Fill controls
                        If TypeOf .Left Is System.CodeDom.CodeVariableReferenceExpression Then VariablesComboBox1.SetSelectedVariableName(CType(.Left, System.CodeDom.CodeVariableReferenceExpression).VariableName)
                    End With
                End If
            Next
        End If
    End Sub
End Class

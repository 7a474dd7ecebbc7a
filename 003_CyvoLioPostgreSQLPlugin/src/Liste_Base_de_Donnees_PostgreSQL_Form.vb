' Dialog where the user picks the variable that receives the PostgreSQL database list, kept in
' Param1, with a code editor that can show or read back the matching VB assignment. Load localizes
' its captions from the shared Variables.RM and puts the saved Param1 back into the combo. OK
' checks the choice and writes it back to Param1. Refresh turns the choice into code text, and
' Parse turns parsed code back into a selection. Variables.RM must already hold this action's
' resources when the form loads, since every caption and message is read from it.
Partial Public Class Liste_Base_de_Donnees_PostgreSQL_Form
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Captions come from whatever resource set Variables.RM holds at this moment. The combo gets
    ''' the form's Tools before the saved Param1 is selected in it.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = Variables.RM.GetString("CancelButtonText")
            .Title = Variables.RM.GetString("DisplayName")
            .Help_File = Variables.RM.GetString("Help_File")

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' An empty selection shows a warning and leaves the dialog open, because Exit Sub runs
            ' before DialogResult is set, so Param1 stays as it was.
            If .Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.GetSelectedVariableName

            .DialogResult = Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        ' Cancel leaves Param1 untouched.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As System.Object, e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        ' Same empty-selection guard as OK; the editor text is left unchanged.
        If Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw As New IO.StringWriter
        ' For a chosen variable Bases, this produces "Bases =
        ' CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL()". The name is placed as it stands.
        Dim assignment As New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL()"))
        ' The VB provider renders the CodeDom statement as VB source text, which then replaces the
        ' whole editor content.
        Dim provider As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
        provider.GenerateCodeFromStatement(assignment, sw, New CodeDom.Compiler.CodeGeneratorOptions)
        sw.Close()
        MyBase.CodeEditor_Text = sw.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles MyBase.OnParseCodeButtonClick
        ' A null unit, or one with no namespaces, leaves the selection alone; otherwise only the
        ' statements of the first member of the first type in the first namespace are scanned.
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            Dim propertyReference As CodeDom.CodePropertyReferenceExpression
            For Each statement As CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                If TypeOf statement Is CodeDom.CodeAssignStatement Then
                    If TypeOf CType(statement, CodeDom.CodeAssignStatement).Right Is CodeDom.CodePropertyReferenceExpression Then
                        propertyReference = CType(CType(statement, CodeDom.CodeAssignStatement).Right, CodeDom.CodePropertyReferenceExpression)
                        ' Each assignment whose right side is a property reference with this name
                        ' and whose left side is a plain variable selects that variable, so if
                        ' several match, the last one wins.
                        If propertyReference.PropertyName = "GetDatabases_PostgreSQL" Then
                            If TypeOf CType(statement, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                                Boutons_ComboBox.SetSelectedVariableName(CType(CType(statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub
End Class

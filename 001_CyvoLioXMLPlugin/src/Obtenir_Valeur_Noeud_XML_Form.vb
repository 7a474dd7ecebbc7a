' Dialog behind the action: two variable combo boxes pick the source and target names, and a code
' editor holds the matching assignment. The refresh handler writes "target = source.Value" into
' the editor. The parse handler reads such an assignment back and selects both names. The OK
' handler copies the selections into Param1 and Param2, which the action's Main and Modify read
' once ShowDialog returns.
Imports System.IO
Imports System.CodeDom.Compiler
Public Class Obtenir_Valeur_Noeud_XML_Form
    Inherits Plugins4.ActionForm

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            .VariablesComboBox1.Tools = .Tools
            ' Param1 and Param2 must be assigned before the form loads, as Modify does, for these
            ' selections to appear.
            .VariablesComboBox1.SetSelectedVariableName(.Param1)
            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param2)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Returning without setting DialogResult keeps the dialog open, so OK cannot close it
            ' while either name is empty.
            If .VariablesComboBox1.GetSelectedVariableName() = "" OrElse .ComboBox1.GetSelectedVariableName() = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .VariablesComboBox1.GetSelectedVariableName()
            .Param2 = .ComboBox1.GetSelectedVariableName()
            ' Setting OK makes Main and Modify accept the new parameters. Cancel below makes them
            ' return False.
            .DialogResult = Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If VariablesComboBox1.GetSelectedVariableName() = "" OrElse ComboBox1.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim output As New StringWriter
        ' Builds the same statement as the action's GetVBCode: source "node" and target "result"
        ' give the editor text result = node.Value.
        Dim code As New System.CodeDom.CodeSnippetExpression(VariablesComboBox1.GetSelectedVariableName() & ".Value")

        Dim aff As New System.CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), code)

        Dim prov As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        prov.GenerateCodeFromStatement(aff, output, New CodeGeneratorOptions)
        output.Close()
        Me.CodeEditor_Text = output.ToString()
    End Sub

    ''' <summary>
    ''' The parsed unit arrives as sender. Only statements of the first member of the first type in
    ''' the first namespace are scanned.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick

        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Each matching assignment overwrites the selections, so the last one in the method
            ' wins. The source combo changes only when the property's target is a plain variable.
            For Each line As CodeDom.CodeStatement In CType(sender.Namespaces.Item(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                If TypeOf line Is CodeDom.CodeAssignStatement AndAlso
                TypeOf CType(line, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression AndAlso
                TypeOf CType(line, CodeDom.CodeAssignStatement).Right Is CodeDom.CodePropertyReferenceExpression Then
                    ComboBox1.SetSelectedVariableName(CType(CType(line, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                    If TypeOf CType(CType(line, CodeDom.CodeAssignStatement).Right, CodeDom.CodePropertyReferenceExpression).TargetObject Is CodeDom.CodeVariableReferenceExpression Then
                        VariablesComboBox1.SetSelectedVariableName(CType(CType(CType(line, CodeDom.CodeAssignStatement).Right, CodeDom.CodePropertyReferenceExpression).TargetObject, CodeDom.CodeVariableReferenceExpression).VariableName)
                    End If
                End If
            Next
        End If
    End Sub

End Class

' Edits the two settings of the PostgreSQL request command: a result variable name (Param1) and
' the request text (Param2), which Main and Modify read back once the dialog returns OK. Load
' copies the parameters into the variable combo box and the action text box, and the OK handler
' validates them and writes them back. The refresh button rebuilds the VB statement in the code
' editor from the controls. The parse button works the other way, refilling the controls from code
' the editor has parsed. Both directions use the same ExecuteRequest_PostgreSQL call text that
' GetVBCode builds when custom code is off.
Imports System.CodeDom.Compiler
Imports System.CodeDom

Public Class Requete_PostgreSQL_Form

    ''' <summary>
    ''' Needs Param1, Param2 and Tools set before ShowDialog, as Main and Modify do; Tools is handed
    ''' to both child controls before they are filled.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        With Me     'Configuration de la fenêtre de l'éditeur de la commande
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' An empty Param2 compares equal to Nothing in VB, so it is skipped and the box keeps
            ' the empty text set just above.
            If .Param2 <> Nothing Then
                .ActionTextBox1.Text = .Param2
            End If
        End With

    End Sub

    ''' <summary>
    ''' An empty request text keeps the dialog open with a warning, while an empty variable name is
    ''' accepted and means the call's result is not stored.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles MyBase.OnOKButtonClicked

        With Me
            If .ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            .Param2 = .ActionTextBox1.Text
            .DialogResult = Windows.Forms.DialogResult.OK
            .Close()
        End With

    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As System.EventArgs) Handles MyBase.OnCancelButtonClicked

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' With variable "Result" and request text X, this writes Result =
    ''' CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(X'), where X' is X after
    ''' TransformKeyVariables. With no variable selected, it writes the bare call as a snippet
    ''' statement.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick

        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim sw As New System.IO.StringWriter
        If Boutons_ComboBox.GetSelectedVariableName() <> "" Then
            Dim cs As New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(" + Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) + ")"))
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(cs, sw, New System.CodeDom.Compiler.CodeGeneratorOptions)
        Else
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(" + Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) + ")"), sw, New System.CodeDom.Compiler.CodeGeneratorOptions)
        End If
        sw.Close()
        CodeEditor_Text = sw.ToString

    End Sub

    ''' <summary>
    ''' Scans only the statements of the first member of the first type in the first namespace. Each
    ''' matching call overwrites the controls, so the last match in order wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles MyBase.OnParseCodeButtonClick

        If sender Is Nothing = False Then
            If sender.Namespaces.Count > 0 Then
                For Each Instr As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                    If TypeOf Instr Is CodeAssignStatement Then
                        If TypeOf CType(Instr, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                            Dim MyMeth As CodeMethodInvokeExpression = CType(CType(Instr, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                            If MyMeth.Method.MethodName = "ExecuteRequest_PostgreSQL" AndAlso MyMeth.Parameters.Count > 0 Then
                                ' Only a literal first argument restores the request text; any
                                ' other expression leaves the text box unchanged.
                                If TypeOf MyMeth.Parameters(0) Is CodePrimitiveExpression Then
                                    ActionTextBox1.Text = CStr(CType(MyMeth.Parameters(0), CodePrimitiveExpression).Value)
                                End If
                                If TypeOf CType(Instr, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                                    Boutons_ComboBox.SetSelectedVariableName(CType(CType(Instr, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    ElseIf TypeOf Instr Is CodeExpressionStatement Then
                        If TypeOf CType(Instr, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                            Dim MyMeth As CodeMethodInvokeExpression = CType(CType(Instr, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                            If MyMeth.Method.MethodName = "ExecuteRequest_PostgreSQL" AndAlso MyMeth.Parameters.Count > 0 Then
                                If TypeOf MyMeth.Parameters(0) Is CodePrimitiveExpression Then
                                    ActionTextBox1.Text = CStr(CType(MyMeth.Parameters(0), CodePrimitiveExpression).Value)
                                End If
                                ' A call whose result is not assigned means no result variable, so
                                ' the combo box selection is cleared.
                                Boutons_ComboBox.SetSelectedVariableName(Nothing)
                            End If
                        End If
                    End If
                Next
            End If
        End If

    End Sub

End Class

''' <summary>
''' Edits the settings of a "change table row" action. On load it fills three text boxes, a value
''' editor and a target-variable combo from Param1–Param7. OK checks the input, turns spaces into
''' underscores in the first box and writes the parameters back. Refresh builds a
''' ChangeRowTable_PostgreSQL call for the code editor, with or without an assignment. Parse does
''' the reverse: it reads a parsed compile unit and refills the controls from the literal arguments
''' it finds. Param5–Param7 together hold the value editor's state: generated code, strict value and
''' editor type.
''' </summary>
Public Class Modifier_Ligne_Table_PostgreSQL_Form

    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Set value
        With Me
            .CancelButtonText = Variables.RM.GetString("CancelButtonText")
            .Title = Variables.RM.GetString("DisplayName")
            .Help_File = Variables.RM.GetString("Help_File")

            .ValueEdit1.Tools = .Tools

            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""

            .ActionTextBox2.Tools = .Tools
            ' The second box starts at "0", while the first and third start empty.
            .ActionTextBox2.Text = "0"

            .ActionTextBox3.Tools = .Tools
            .ActionTextBox3.Text = ""

            .Boutons_ComboBox.Tools = .Tools
            ' Param1 is the target variable name; a new action has none yet.
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            ' Only parameters that already hold a value override the defaults above, so reopening
            ' an existing action restores its inputs.
            If .Param2 <> Nothing Then .ActionTextBox1.Text = .Param2
            If .Param3 <> Nothing Then .ActionTextBox2.Text = .Param3
            If .Param4 <> Nothing Then .ActionTextBox3.Text = .Param4
            ' The generated code is restored first, then any strict value is applied on top of it.
            If .Param5 <> Nothing Then .ValueEdit1.SetGeneratedCode(.Param5)
            ' Param7 holds the editor type as text and is converted through CInt to the ValueType
            ' enum; for example "2" becomes enum value 2.
            If .Param6 <> Nothing Then .ValueEdit1.SetStrictValue(.Param6, CType(CInt(.Param7), Plugins4.ValueEdit.ValueType))

        End With
    End Sub


    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnOKButtonClicked

        'Check if all is ok
        With Me
            ' All three boxes are required. The form stays open on incomplete input because
            ' DialogResult is not set. The combo and the value editor are not checked, so an empty
            ' target variable is accepted.
            If .ActionTextBox1.Text = "" OrElse .ActionTextBox2.Text = "" OrElse .ActionTextBox3.Text = "" Then
                MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Else
                ' For example "my table" becomes "my_table" in the box itself before it is saved.
                .ActionTextBox1.Text = .ActionTextBox1.Text.Replace(" ", "_")

                'Params
                .Param1 = .Boutons_ComboBox.GetSelectedVariableName
                .Param2 = .ActionTextBox1.Text
                .Param3 = .ActionTextBox2.Text
                .Param4 = .ActionTextBox3.Text
                ' Param6 and Param7 are saved as a pair because Load passes them to SetStrictValue
                ' together.
                .Param6 = .ValueEdit1.GetStrictValue
                .Param7 = .ValueEdit1.Editor
                .Param5 = .ValueEdit1.GetGeneratedCode

                .DialogResult = Windows.Forms.DialogResult.OK
                .Close()
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Same check as OK; on failure the editor text is left unchanged.
        If ActionTextBox1.Text = "" OrElse ActionTextBox2.Text = "" OrElse ActionTextBox3.Text = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If

        ' The normalized name is written back into the box, so the form shows the same value the
        ' code uses.
        ActionTextBox1.Text = ActionTextBox1.Text.Replace(" ", "_")

        Dim Str_Writer = New IO.StringWriter()

        ' With a target variable the call becomes an assignment statement; otherwise it is emitted
        ' as a bare call.
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then
            'Var value
            Dim AssignStatement = New CodeDom.CodeAssignStatement( _
                                                                New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), _
                                                                New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ", " & Tools.TransformKeyVariables(ActionTextBox3.Text, True, False) & ", " & ValueEdit1.GetGeneratedCode & ")"))

            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(AssignStatement, Str_Writer, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            'Normality
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement( _
                                                                New CodeDom.CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ", " & Tools.TransformKeyVariables(ActionTextBox3.Text, True, False) & ", " & ValueEdit1.GetGeneratedCode & ")"), _
                                                                Str_Writer, New CodeDom.Compiler.CodeGeneratorOptions)
        End If


        ' The closed writer still gives its text to ToString.
        Str_Writer.Close()
        Me.CodeEditor_Text = Str_Writer.ToString
    End Sub

    ''' <summary>
    ''' sender is the parsed compile unit. Only the first member of the first type in the first
    ''' namespace is scanned, statement by statement.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender Is Nothing = False AndAlso sender.Namespaces.Count > 0 Then

            ' A later matching statement overwrites fields that an earlier one filled.
            For Each InstructionCode As CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                ' Two shapes are recognised: an assignment whose right side is a method call, and
                ' a plain method-call statement.
                If TypeOf (InstructionCode) Is CodeDom.CodeAssignStatement AndAlso TypeOf CType(InstructionCode, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                    Dim Method = CType(CType(InstructionCode, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)

                    ' Count > 2 guarantees the first three arguments exist. The fourth, the value,
                    ' is not read back, so the value editor keeps its content.
                    If Method.Method.MethodName = "ChangeRowTable_PostgreSQL" AndAlso Method.Parameters.Count > 2 Then
                        ' Only literal arguments are restored; a variable or an expression
                        ' argument leaves its box unchanged.
                        If TypeOf (Method.Parameters(0)) Is CodeDom.CodePrimitiveExpression Then
                            ActionTextBox1.Text = CType(Method.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If

                        If TypeOf (Method.Parameters(1)) Is CodeDom.CodePrimitiveExpression Then
                            ' The literal's Value is converted to text, so a numeric literal 5
                            ' shows as "5".
                            ActionTextBox2.Text = CType(Method.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                        End If


                        If TypeOf (Method.Parameters(2)) Is CodeDom.CodePrimitiveExpression Then
                            ActionTextBox3.Text = CType(Method.Parameters(2), CodeDom.CodePrimitiveExpression).Value
                        End If

                        ' Only a simple variable on the left side restores the combo selection.
                        If TypeOf CType(InstructionCode, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                            Boutons_ComboBox.SetSelectedVariableName(CType(CType(InstructionCode, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If
                    End If
                ElseIf TypeOf (InstructionCode) Is CodeDom.CodeExpressionStatement AndAlso TypeOf CType(InstructionCode, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                    Dim Method = CType(CType(InstructionCode, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)

                    If Method.Method.MethodName = "ChangeRowTable_PostgreSQL" AndAlso Method.Parameters.Count > 2 Then
                        If TypeOf (Method.Parameters(0)) Is CodeDom.CodePrimitiveExpression Then
                            ActionTextBox1.Text = CType(Method.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If

                        If TypeOf (Method.Parameters(1)) Is CodeDom.CodePrimitiveExpression Then
                            ActionTextBox2.Text = CType(Method.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                        End If


                        If TypeOf (Method.Parameters(2)) Is CodeDom.CodePrimitiveExpression Then
                            ActionTextBox3.Text = CType(Method.Parameters(2), CodeDom.CodePrimitiveExpression).Value
                        End If

                        ' A bare call clears the target variable, matching Refresh's branch
                        ' without a variable.
                        Boutons_ComboBox.SetSelectedVariableName(Nothing)
                    End If
                End If
            Next

        End If
    End Sub

End Class

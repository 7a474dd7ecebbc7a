' Dialog for configuring a row-deletion step against PostgreSQL that edits three values: a result
' variable (Param1), a first argument (Param2) and a second argument defaulting to "0" (Param3).
' Load fills the controls from any stored values, and OK validates them and writes them back.
' Refresh renders the configured CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL call as VB
' text for the code editor. Parse goes the other way and fills the controls from a parsed call. OK
' and Refresh share one rule: neither text box may be empty.
Imports System
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.PropertyEditing
Imports System.Activities.Presentation.View
Imports System.ComponentModel
Imports System.CodeDom
Public Class Supprimer_Ligne_Table_PostgreSQL_Form
    Inherits Plugins4.ActionForm

    ''' <summary>
    ''' Defaults are set first, and then only stored parameters that are not Nothing replace them. A
    ''' new step therefore opens with an empty first argument and "0", while an edited step shows
    ''' its saved values. The combo box receives Tools before its selection is set from Param1.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.CancelButtonText = RM.GetString("CancelButtonText")
        Me.Title = RM.GetString("DisplayName")
        Me.Help_File = RM.GetString("Help_File")

        Me.ActionTextBox1.Tools = Tools
        Me.ActionTextBox1.Text = ""

        Me.ActionTextBox2.Tools = Tools
        Me.ActionTextBox2.Text = "0"

        Me.Boutons_ComboBox.Tools = Tools
        Me.Boutons_ComboBox.SetSelectedVariableName(Param1)

        If Param2 <> Nothing Then
            Me.ActionTextBox1.Text = Param2
        End If
        If Param3 <> Nothing Then
            Me.ActionTextBox2.Text = Param3
        End If
    End Sub

    ''' <summary>
    ''' If either box is empty, a warning is shown, the dialog stays open and no parameter changes.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnOKButtonClicked
        If Me.ActionTextBox1.Text = "" OrElse Me.ActionTextBox2.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else

            ' Spaces become underscores and the result is written back into the box before
            ' copying, so Param2 matches what is displayed; for example "ma table" is stored as
            ' "ma_table".
            Me.ActionTextBox1.Text = Me.ActionTextBox1.Text.Replace(" ", "_")

            Me.Param1 = Me.Boutons_ComboBox.GetSelectedVariableName
            Me.Param2 = Me.ActionTextBox1.Text
            Me.Param3 = Me.ActionTextBox2.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refresh applies the same validation and space rule as OK, then writes generated VB into
    ''' CodeEditor_Text without touching Param1 to Param3.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Me.ActionTextBox1.Text = "" OrElse Me.ActionTextBox2.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            Me.ActionTextBox1.Text = Me.ActionTextBox1.Text.Replace(" ", "_")

            Dim wr As New IO.StringWriter()

            ' With a variable selected, the call is wrapped in an assignment such as res =
            ' CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(<first>, <second>). The first
            ' argument goes through TransformKeyVariables with True as its second flag, and the
            ' second argument with False.
            If Boutons_ComboBox.GetSelectedVariableName <> "" Then
                Dim newcoderef As New System.CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName)
                Dim assStmt As New System.CodeDom.CodeAssignStatement(newcoderef, New System.CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ")"))

                Dim prov = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                prov.GenerateCodeFromStatement(assStmt, wr, New System.CodeDom.Compiler.CodeGeneratorOptions)

            Else
                ' With no variable selected, the call is emitted as a standalone snippet statement
                ' and its result is discarded.
                Dim prov = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                prov.GenerateCodeFromStatement(New System.CodeDom.CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ")"), wr, New System.CodeDom.Compiler.CodeGeneratorOptions)
            End If

            ' StringWriter keeps its buffer after Close, so ToString still returns the generated
            ' text.
            wr.Close()
            CodeEditor_Text = wr.ToString

        End If
    End Sub

    ''' <summary>
    ''' Parse reverses Refresh. The first member of the first type in the first namespace is read as
    ''' the method holding the statements. Only calls named DeleteRowTable_PostgreSQL with at least
    ''' two arguments are used, and each match overwrites the controls, so the last matching
    ''' statement wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick

        If sender Is Nothing Then Exit Sub

        If sender.Namespaces.Count > 0 Then

            For Each stmt As System.CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements

                If TypeOf stmt Is CodeAssignStatement AndAlso TypeOf DirectCast(stmt, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                    Dim cmie As CodeMethodInvokeExpression = DirectCast(DirectCast(stmt, CodeAssignStatement).Right, CodeMethodInvokeExpression)

                    If cmie.Method.MethodName = "DeleteRowTable_PostgreSQL" AndAlso cmie.Parameters.Count > 1 Then

                        ' Only literal arguments are copied; a variable or expression argument
                        ' leaves its box unchanged.
                        If TypeOf cmie.Parameters(0) Is CodePrimitiveExpression Then
                            ActionTextBox1.Text = DirectCast(cmie.Parameters(0), CodePrimitiveExpression).Value
                        End If

                        If TypeOf cmie.Parameters(1) Is CodePrimitiveExpression Then
                            ActionTextBox2.Text = DirectCast(cmie.Parameters(1), CodePrimitiveExpression).Value
                        End If

                        ' The assignment target becomes the selected variable, and a target that
                        ' is not a variable keeps the previous selection.
                        If TypeOf DirectCast(stmt, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                            Boutons_ComboBox.SetSelectedVariableName(DirectCast(DirectCast(stmt, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                        End If
                    End If

                ElseIf TypeOf stmt Is CodeExpressionStatement AndAlso TypeOf DirectCast(stmt, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                    Dim cmie As CodeMethodInvokeExpression = DirectCast(DirectCast(stmt, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)

                    If cmie.Method.MethodName = "DeleteRowTable_PostgreSQL" AndAlso cmie.Parameters.Count > 1 Then

                        If TypeOf cmie.Parameters(0) Is CodePrimitiveExpression Then
                            ActionTextBox1.Text = DirectCast(cmie.Parameters(0), CodePrimitiveExpression).Value
                        End If

                        If TypeOf cmie.Parameters(1) Is CodePrimitiveExpression Then
                            ActionTextBox2.Text = DirectCast(cmie.Parameters(1), CodePrimitiveExpression).Value
                        End If
                        ' A bare call has no result variable, so the selection is cleared to
                        ' match.
                        Boutons_ComboBox.SetSelectedVariableName(Nothing)
                    End If
                End If

            Next
        End If
    End Sub

End Class

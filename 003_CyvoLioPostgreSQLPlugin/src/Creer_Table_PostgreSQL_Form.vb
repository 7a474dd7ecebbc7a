Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO

Public Class Creer_Table_PostgreSQL_Form

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    End Sub

    ' OK
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        ' An empty table name is rejected and the form stays open so the user can complete it.
        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), vbExclamation)

        Else

            ' Spaces become underscores, so "my table" is saved and shown as "my_table".
            ActionTextBox1.Text = ActionTextBox1.Text.Replace(" ", "_")

            Param2 = Boutons_ComboBox.GetSelectedVariableName
            Param1 = ActionTextBox1.Text
            ' Param3 is reset so the loop below builds it from scratch; rows (id, integer) and
            ' (nom, text) give "id|integer;nom|text;".
            Param3 = Nothing

            For Each myrow As DataGridViewRow In DataGridView1.Rows
                ' A row is skipped when either cell is Nothing or empty, which also leaves out the
                ' grid's blank new row.
                If myrow.Cells.Count > 0 AndAlso Not CType(myrow.Cells(0).Value, String) = Nothing AndAlso Not CType(myrow.Cells(1).Value, String) = Nothing Then
                    Param3 &= CType(myrow.Cells(0).Value, String) & "|" & CType(myrow.Cells(1).Value, String) & ";"
                End If
            Next

            ' Drops the trailing separator; when no row qualifies, Param3 stays Nothing and Load
            ' adds no rows.
            If Not Param3 = Nothing Then Param3 = Param3.TrimEnd(";")

            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ' Annuler
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ' Le formulaire est chargé
    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CancelButtonText = RM.GetString("CancelButtonText")
        Title = RM.GetString("DisplayName")
        Help_File = RM.GetString("Help_File")

        ' Tools is handed to each control before its value is set.
        ActionTextBox1.Tools = Tools
        ActionTextBox1.Text = ""

        Boutons_ComboBox.Tools = Tools
        ' Param2 may be Nothing here, for example on a first opening.
        Boutons_ComboBox.SetSelectedVariableName(Param2)

        If Not Param1 = Nothing Then
            ActionTextBox1.Text = Param1
        End If

        If Not Param3 = Nothing Then
            ' Entries without "|" are ignored, and only the first two pieces are used, so the
            ' packed form relies on names and types holding neither "|" nor ";".
            For Each column As String In Param3.Split(";")
                If column.Contains("|") Then DataGridView1.Rows.Add(column.Split("|")(0), column.Split("|")(1))
            Next
        End If
    End Sub

    ' Doit enregistrer le code
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' Only the first member of the first type in the first namespace is scanned, and it is
        ' expected to be a method.
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each DStatement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                ' An assignment form "variable = CreateNewTable_PostgreSQL(...)" restores both the
                ' table name and the receiving variable.
                If TypeOf DStatement Is CodeAssignStatement AndAlso TypeOf CType(DStatement, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then

                    Dim DMethodInvoke As CodeMethodInvokeExpression = CType(CType(DStatement, CodeAssignStatement).Right, CodeMethodInvokeExpression)

                    If DMethodInvoke.Method.MethodName = "CreateNewTable_PostgreSQL" Then
                        ' Only a literal first argument is copied back; any other expression
                        ' leaves the text box unchanged, and the column grid is never filled from
                        ' code.
                        If DMethodInvoke.Parameters(0) IsNot Nothing AndAlso TypeOf DMethodInvoke.Parameters(0) Is CodePrimitiveExpression Then ActionTextBox1.Text = CType(DMethodInvoke.Parameters(0), CodePrimitiveExpression).Value
                        If CType(DStatement, CodeAssignStatement).Left IsNot Nothing AndAlso TypeOf CType(DStatement, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then Boutons_ComboBox.SetSelectedVariableName(CType(CType(DStatement, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                    End If
                ElseIf TypeOf DStatement Is CodeExpressionStatement AndAlso TypeOf CType(DStatement, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then

                    Dim DMethodInvoke As CodeMethodInvokeExpression = CType(CType(DStatement, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)

                    ' A bare call, with no assignment, restores the name and clears the variable
                    ' choice.
                    If DMethodInvoke.Method.MethodName = "CreateNewTable_PostgreSQL" AndAlso DMethodInvoke.Parameters.Count > 0 Then
                        If DMethodInvoke.Parameters(0) IsNot Nothing AndAlso TypeOf DMethodInvoke.Parameters(0) Is CodePrimitiveExpression Then ActionTextBox1.Text = CType(DMethodInvoke.Parameters(0), CodePrimitiveExpression).Value
                        Boutons_ComboBox.SetSelectedVariableName(Nothing)
                    End If
                End If
            Next
        End If
    End Sub

    ' Doit rafraichir le code
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), vbExclamation)

        Else
            ActionTextBox1.Text = ActionTextBox1.Text.Replace(" ", "_")

            Dim DStringWriter As New System.IO.StringWriter

            Dim Listes_Noms As New List(Of String)
            Dim Listes_Types As New List(Of String)

            For Each myrow As DataGridViewRow In DataGridView1.Rows
                ' Uses the same row filter as OK, so the saved parameters and the generated code
                ' list the same columns.
                If myrow.Cells.Count > 0 AndAlso Not CType(myrow.Cells(0).Value, String) = Nothing AndAlso Not CType(myrow.Cells(1).Value, String) = Nothing Then
                    Listes_Noms.Add(CType(myrow.Cells(0).Value, String))
                    Listes_Types.Add(CType(myrow.Cells(1).Value, String))
                End If
            Next

            Dim Parametres_String_Noms As String = Nothing
            Dim Parametres_String_Types As String = Nothing

            For Each DNom As String In Listes_Noms
                ' Each name goes through Tools.TransformKeyVariables; names X and Y give "X, Y, "
                ' before trimming.
                Parametres_String_Noms &= "" & Tools.TransformKeyVariables(DNom, True, True) & ", "
            Next
            ' Trimming spaces and then commas removes the final ", ", leaving "X, Y".
            If Not Parametres_String_Noms = Nothing Then Parametres_String_Noms = Parametres_String_Noms.TrimEnd(" ").TrimEnd(",")

            For Each DType As String In Listes_Types
                ' Types are written as quoted string literals, so integer and text give "integer",
                ' "text"; with no rows the list initializer becomes an empty {}.
                Parametres_String_Types &= """" & DType & """, "
            Next
            If Not Parametres_String_Types = Nothing Then Parametres_String_Types = Parametres_String_Types.TrimEnd(" ").TrimEnd(",")

            ' Car une seule
            If Not Boutons_ComboBox.GetSelectedVariableName = "" Then
                ' A snippet expression is emitted verbatim, and the assignment wraps it so the
                ' result is stored in the chosen variable.
                Dim DLigne As CodeStatement = New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", New System.Collections.Generic.List(Of String)({" & Parametres_String_Noms & "}), New System.Collections.Generic.List(Of String)({" & Parametres_String_Types & "}))"))
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(DLigne, DStringWriter, New CodeGeneratorOptions())
            Else
                ' With no variable selected, the same call is emitted as a standalone statement.
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", New System.Collections.Generic.List(Of String)({" & Parametres_String_Noms & "}), New System.Collections.Generic.List(Of String)({" & Parametres_String_Types & "}))"), DStringWriter, New CodeGeneratorOptions())
            End If

            DStringWriter.Close()
            ' StringWriter keeps its text after Close, so ToString still returns the generated
            ' line.
            CodeEditor_Text = DStringWriter.ToString
        End If
    End Sub

End Class

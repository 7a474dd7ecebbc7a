' Drives the settings dialog of the action that stores the PostgreSQL connection status in a
' project variable, which is held in Param1. Load preselects Param1 in the variable picker, and OK
' accepts only a non-empty choice. Refresh writes the matching assignment into the code editor,
' and Parse reads a selection back out of a parsed compile unit. Refresh and Parse both work
' around the same name, GetConnectStatus_PostgreSQL.
Imports CyvoLio.Plugins4

Imports System.CodeDom
Imports System.IO
Imports System.CodeDom.Compiler
Imports CyvoLio.SZVB.Projet

Public Class Statut_PostgreSQL_Form

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' An empty name blocks closing: the warning is shown, and the dialog stays open with
            ' Param1 unchanged.
            If .Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim writer As New StringWriter()
        Dim prov As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        ' With a variable status selected, this puts status =
        ' CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL() in the editor, replacing its
        ' previous text.
        prov.GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL()")), writer, New CodeGeneratorOptions())
        writer.Close()
        Me.CodeEditor_Text = writer.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' A null unit or one without namespaces is ignored; otherwise only the statements of the
        ' first member of the first type in the first namespace are scanned, so that member must
        ' be a method.
        If sender IsNot Nothing Then
            If sender.Namespaces.Count > 0 Then
                For Each cs As CodeDom.CodeStatement In CType(sender.Namespaces.Item(0).Types.Item(0).Members.Item(0), CodeDom.CodeMemberMethod).Statements
                    If TypeOf cs Is CodeDom.CodeAssignStatement Then
                        ' A match needs a property reference named GetConnectStatus_PostgreSQL on
                        ' the right and a plain variable on the left; each match overwrites the
                        ' selection, so the last matching statement wins.
                        If TypeOf CType(cs, CodeDom.CodeAssignStatement).Right Is CodeDom.CodePropertyReferenceExpression Then
                            Dim funct = CType(CType(cs, CodeDom.CodeAssignStatement).Right, CodeDom.CodePropertyReferenceExpression)
                            If funct.PropertyName = "GetConnectStatus_PostgreSQL" Then
                                If TypeOf CType(cs, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                                    Boutons_ComboBox.SetSelectedVariableName(CType(CType(cs, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class

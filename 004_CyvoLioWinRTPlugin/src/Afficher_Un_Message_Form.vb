' A Windows Forms dialog that edits one "show a message" action: a title, a message text, an
' ordered list of button labels and an optional result variable. On load it fills the controls
' from Param1 to Param4, and OK validates the title and text and writes them back, with the labels
' joined by semicolons. The code buttons turn the same fields into one generated VB call to
' ShowMessageSync and read such a call back from a parsed code unit. The list view handlers add,
' remove and reorder the button labels that feed all three paths.
Imports CyvoLio.Plugins4
Imports Microsoft.VisualBasic.Strings

Partial Public Class Afficher_Un_Message_Form

#Region "Initialisation de la fenêtre"
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub
#End Region

#Region "Chargement de la fenêtre"
    ''' <summary>
    ''' Tools must be handed to the two text boxes and the variable combo box before they are used,
    ''' so the assignments here come first.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Titre_ActionTextBox.Tools = .Tools
            .Texte_Message_ActionTextBox.Tools = .Tools
            ' The title falls back to the current project title and is replaced only when Param1
            ' holds a value.
            .Titre_ActionTextBox.Text = ""
            .Texte_Message_ActionTextBox.Text = ""
            'Met le nom du projet par défault comme titre
            .Titre_ActionTextBox.Text = .Tools.GetCurrentProjectTitle
            'Charge l'action en modification si besoin.
            If .Param1 <> Nothing Then
                .Titre_ActionTextBox.Text = .Param1
            End If
            ' In VB, comparing a String with Nothing treats Nothing as an empty string, so an
            ' empty Param1 or Param2 counts as "no value" and keeps the defaults.
            If .Param2 <> Nothing Then
                .Texte_Message_ActionTextBox.Text = .Param2
            End If
            ' With no stored labels the list starts with OK and the localized cancel text.
            ' Otherwise Param3 holds labels separated by semicolons, for example "Yes;No" gives
            ' two rows.
            If .Param3 = Nothing Then
                .ListView1.Items.Add("OK")
                .ListView1.Items.Add(RM.GetString("CancelButtonText"))
            Else
                For Each item As String In .Param3.Split(";")
                    .ListView1.Items.Add(item)
                Next
            End If
            ' Param4 is the variable name stored by OK, so the combo box reselects it when an
            ' existing action is edited.
            .Variable_ComboBox.Tools = .Tools
            .Variable_ComboBox.SetSelectedVariableName(.Param4)
        End With
    End Sub

#End Region

#Region "Gestion des éventements de la fenêtre"

#Region "Boutons Accepter, Annuler, Tester, Regénérer"
    ''' <summary>
    ''' Saves the dialog's fields into the action parameters and closes with OK, unless the title or
    ''' the message is empty.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            If .Texte_Message_ActionTextBox.Text = "" OrElse .Titre_ActionTextBox.Text = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Titre_ActionTextBox.Text
            .Param2 = .Texte_Message_ActionTextBox.Text
            ' Param3 is rebuilt from scratch. Concatenating onto Nothing yields the first label,
            ' so rows OK and Cancel give "OK;Cancel;", and the trailing semicolon is then trimmed.
            .Param3 = Nothing
            For Each item As ListViewItem In .ListView1.Items
                .Param3 &= item.Text & ";"
            Next
            ' With no rows Param3 stays Nothing, so the next load shows the two default labels
            ' again.
            If .Param3 <> Nothing Then
                .Param3 = .Param3.TrimEnd(";")
            End If
            .Param4 = .Variable_ComboBox.GetSelectedVariableName
            .DialogResult = DialogResult.OK
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Closes without touching any parameter, so the action keeps its previous values.
    ''' </summary>
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the VB source for the action from the current controls and places it in
    ''' CodeEditor_Text. It uses the same empty-field check as OK.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Texte_Message_ActionTextBox.Text = "" OrElse Titre_ActionTextBox.Text = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The labels are joined the same way as Param3 in the OK handler, so both paths produce
        ' the same separator format.
        Dim buttons As String = Nothing
        For Each item As ListViewItem In ListView1.Items
            buttons &= item.Text & ";"
        Next
        If buttons <> Nothing Then
            buttons = buttons.TrimEnd(";")
        End If
        Dim writer As New System.IO.StringWriter
        Dim InvokeMethodExpression As CodeDom.CodeMethodInvokeExpression
        ' The arguments are snippet expressions, so the output of TransformKeyVariables is written
        ' into the code as is, in the order text, title, labels. In asynchronous mode, Await is
        ' placed in front of the type name so the generated call starts with it.
        If Async_CheckBox_Checked = True Then
            InvokeMethodExpression = New CodeDom.CodeMethodInvokeExpression( _
               New CodeDom.CodeTypeReferenceExpression("Await CyvoLio_WinRTPlugin"), _
               "ShowMessageSync", New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, True, True)), New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Titre_ActionTextBox.Text, True, True)), New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(buttons, True, True))})
        Else
            InvokeMethodExpression = New CodeDom.CodeMethodInvokeExpression( _
               New CodeDom.CodeTypeReferenceExpression("CyvoLio_WinRTPlugin"), _
               "ShowMessageSync", New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, True, True)), New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Titre_ActionTextBox.Text, True, True)), New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(buttons, True, True))})
        End If
        ' With no variable selected, only the call expression is generated. Otherwise an
        ' assignment of the call to that variable is generated.
        If Variable_ComboBox.GetSelectedVariableName = "" Then
            Dim Generator As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
            Generator.GenerateCodeFromExpression(InvokeMethodExpression, writer, New System.CodeDom.Compiler.CodeGeneratorOptions())
        Else
            Dim MyVarReference As New CodeDom.CodeVariableReferenceExpression(Variable_ComboBox.GetSelectedVariableName)
            Dim assign As New CodeDom.CodeAssignStatement(MyVarReference, InvokeMethodExpression)
            Dim Generator As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
            Generator.GenerateCodeFromStatement(assign, writer, New System.CodeDom.Compiler.CodeGeneratorOptions())
        End If
        ' Closing a StringWriter keeps its text, so ToString still returns the generated code.
        writer.Close()
        CodeEditor_Text = writer.ToString()
    End Sub

    ''' <summary>
    ''' Reads a parsed code unit back into the controls. Only the first member of the first type in
    ''' the first namespace is searched, and it is cast to a method.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Every matching statement overwrites the fields, so when several ShowMessageSync
            ' calls appear, the last one decides the result.
            For Each statement As CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                If TypeOf statement Is CodeDom.CodeExpressionStatement AndAlso TypeOf CType(statement, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                    Dim methodeinvoke As CodeDom.CodeMethodInvokeExpression = CType(CType(statement, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
                    ' Only the method name is compared, not its target. At least three arguments
                    ' are required, in the order that Refresh Code writes them.
                    If methodeinvoke.Method.MethodName = "ShowMessageSync" AndAlso methodeinvoke.Parameters.Count > 2 Then
                        ' An argument that is not a literal, such as a variable or an expression,
                        ' leaves its field unchanged.
                        If TypeOf methodeinvoke.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                            Texte_Message_ActionTextBox.Text = CType(methodeinvoke.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If
                        If TypeOf methodeinvoke.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                            Titre_ActionTextBox.Text = CType(methodeinvoke.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                        End If
                        If TypeOf methodeinvoke.Parameters(2) Is CodeDom.CodePrimitiveExpression Then
                            Dim value As String = CType(methodeinvoke.Parameters(2), CodeDom.CodePrimitiveExpression).Value
                            ' The list is cleared only when the third argument is a literal. A
                            ' Nothing or empty literal leaves it empty.
                            ListView1.Items.Clear()
                            If value <> Nothing Then
                                For Each item As String In value.Split(";")
                                    ListView1.Items.Add(item)
                                Next
                            End If
                        End If
                        ' A bare call statement stores no result, so any variable selection is
                        ' cleared.
                        Variable_ComboBox.SetSelectedVariableName(Nothing)
                    End If
                ElseIf TypeOf statement Is CodeDom.CodeAssignStatement AndAlso TypeOf CType(statement, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                    Dim methodeinvoke As CodeDom.CodeMethodInvokeExpression = CType(CType(statement, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)
                    If methodeinvoke.Method.MethodName = "ShowMessageSync" AndAlso methodeinvoke.Parameters.Count > 2 Then
                        If TypeOf methodeinvoke.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                            Texte_Message_ActionTextBox.Text = CType(methodeinvoke.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If
                        If TypeOf methodeinvoke.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                            Titre_ActionTextBox.Text = CType(methodeinvoke.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                        End If
                        If TypeOf methodeinvoke.Parameters(2) Is CodeDom.CodePrimitiveExpression Then
                            Dim value As String = CType(methodeinvoke.Parameters(2), CodeDom.CodePrimitiveExpression).Value
                            ListView1.Items.Clear()
                            If value <> Nothing Then
                                For Each item As String In value.Split(";")
                                    ListView1.Items.Add(item)
                                Next
                            End If
                        End If
                        ' The assigned variable is restored only when the target is a plain
                        ' variable reference. Any other target keeps the current selection.
                        If TypeOf CType(statement, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                            Variable_ComboBox.SetSelectedVariableName(CType(CType(statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Handles both Click and SelectedIndexChanged. With one row selected, all three buttons are
    ''' enabled except Up on the first row and Down on the last. With several rows, only Delete is
    ''' enabled. With none, all three are disabled.
    ''' </summary>
    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click, ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count = 1 Then
            Monter_Button2.Enabled = True
            Descendre_Button5.Enabled = True
            Supprimer_Button1.Enabled = True
            If ListView1.SelectedItems.Item(0).Index = 0 Then
                Monter_Button2.Enabled = False
            End If
            If ListView1.SelectedItems.Item(0).Index = ListView1.Items.Count - 1 Then
                Descendre_Button5.Enabled = False
            End If
        ElseIf ListView1.SelectedItems.Count = 0 Then
            Monter_Button2.Enabled = False
            Descendre_Button5.Enabled = False
            Supprimer_Button1.Enabled = False
        Else
            Monter_Button2.Enabled = False
            Descendre_Button5.Enabled = False
            Supprimer_Button1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected row by swapping its text and tag, subitem by subitem, with the
    ''' neighbouring row, rather than moving item objects. At least one row must be selected, since
    ''' SelectedItems(0) is read. For rows A, B, C with B selected, moving up gives B, A, C with the
    ''' first row selected.
    ''' </summary>
    Private Sub MoveListViewItem(ByRef lv As ListView, ByVal moveUp As Boolean)
        Dim tmp As String
        Dim tmpTag As Object
        Dim col As Integer
        With lv
            Dim pos As Integer
            pos = .SelectedItems(0).Index
            If moveUp Then
                If pos = 0 Then
                    Exit Sub
                End If
                .Items(pos).Selected = False
                ' The loop uses the subitem count of the selected row, so the neighbouring row is
                ' expected to have at least as many subitems.
                For col = 0 To .Items(pos).SubItems.Count - 1
                    tmp = .Items(pos - 1).SubItems(col).Text
                    tmpTag = .Items(pos - 1).SubItems(col).Tag
                    .Items(pos - 1).SubItems(col).Text = .Items(pos).SubItems(col).Text
                    .Items(pos - 1).SubItems(col).Tag = .Items(pos).SubItems(col).Tag
                    .Items(pos).SubItems(col).Text = tmp
                    .Items(pos).SubItems(col).Tag = tmpTag
                Next
                ' The selection follows the moved text, so repeated clicks keep moving the same
                ' label.
                .Items(pos - 1).Selected = True
                .Refresh()
                .Focus()
            Else
                If pos = .Items.Count - 1 Then
                    Exit Sub
                End If
                .Items(pos).Selected = False
                For col = 0 To .Items(pos).SubItems.Count - 1
                    tmp = .Items(pos + 1).SubItems(col).Text
                    tmpTag = .Items(pos + 1).SubItems(col).Tag
                    .Items(pos + 1).SubItems(col).Text = .Items(pos).SubItems(col).Text
                    .Items(pos + 1).SubItems(col).Tag = .Items(pos).SubItems(col).Tag
                    .Items(pos).SubItems(col).Text = tmp
                    .Items(pos).SubItems(col).Tag = tmpTag
                Next
                .Items(pos + 1).Selected = True
                .Refresh()
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Removes every selected row. The remaining order is what OK and Refresh Code serialize.
    ''' </summary>
    Private Sub Supprimer_Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Supprimer_Button1.Click
        If ListView1.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In ListView1.SelectedItems
                item.Remove()
            Next
        End If
    End Sub

    Private Sub Monter_Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Monter_Button2.Click
        If ListView1.SelectedItems.Count = 1 Then
            Me.MoveListViewItem(ListView1, True)
        Else
            ' Reached when the selection is not exactly one row, where moving has no single
            ' target, so both move buttons are disabled.
            Monter_Button2.Enabled = False
            Descendre_Button5.Enabled = False
        End If
    End Sub

    Private Sub Descendre_Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Descendre_Button5.Click
        If ListView1.SelectedItems.Count = 1 Then
            Me.MoveListViewItem(ListView1, False)
        Else
            Monter_Button2.Enabled = False
            Descendre_Button5.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The new row starts as "New_Button1", and the counter rises until no row label matches. With
    ''' New_Button1 and New_Button2 present, the new row is New_Button3.
    ''' </summary>
    Private Sub Ajouter_Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ajouter_Button4.Click
        ' Clearing the selection first makes the new row the only selected one once it is added.
        ListView1.SelectedItems.Clear()
        Dim NewListViewItem As New ListViewItem
        NewListViewItem.Selected = True
        Dim compteur As Integer = 1
        NewListViewItem.Text = "New_Button" & compteur
        NewListViewItem.Name = NewListViewItem.Text
        While (True)
            ' Labels are compared, since rows loaded from Param3 or parsed code have no Name.
            If ListView1.Items.Cast(Of ListViewItem).Any(Function(item) item.Text = NewListViewItem.Text) Then
                compteur += 1
                NewListViewItem.Text = "New_Button" & compteur
                NewListViewItem.Name = NewListViewItem.Text
            Else
                NewListViewItem.Text = "New_Button" & compteur
                NewListViewItem.Name = NewListViewItem.Text
                Exit While
            End If
        End While
        ListView1.Items.Add(NewListViewItem)
        ' ListViewItem.BeginEdit requires LabelEdit on the list view, and it lets the user rename
        ' the placeholder label at once.
        NewListViewItem.BeginEdit()
    End Sub

#End Region

End Class

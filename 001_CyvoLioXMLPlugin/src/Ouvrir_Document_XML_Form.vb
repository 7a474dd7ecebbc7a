' Drives the dialog that edits the XML-open action, with a path text box for Param1 and a variable
' combo for Param2. On load it seeds both controls, showing a sample path until an existing Param1
' replaces it. OK and refresh both refuse empty input. OK writes the params back and returns
' DialogResult OK, which `Main` and `Modify` check. The refresh handler builds the same
' `XDocument.Load` assignment as `GetVBCode` into the code editor, and the parse handler reads the
' variable and path back out of parsed code.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom

Public Class Ouvrir_Document_XML_Form

    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '--------------Configuration de la form--------------
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True
            .Texte_Message_ActionTextBox.Tools = .Tools
            ' A sample path is shown for a new action and is overwritten just below when Param1
            ' already has a value.
            .Texte_Message_ActionTextBox.Text = "%(APPLICATION=APPLICATION_PATH)%\A folder\File.xml"
            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param2)

            If .Param1 <> Nothing Then
                .Texte_Message_ActionTextBox.Text = .Param1
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both a path and a variable name are required; the dialog stays open with a warning
            ' if either is missing.
            If .Texte_Message_ActionTextBox.Text = "" OrElse .ComboBox1.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Texte_Message_ActionTextBox.Text
            .Param2 = .ComboBox1.GetSelectedVariableName
            ' Setting OK is what lets `Main` and `Modify` accept the new values.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As System.Object, e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' The check matches the one on the OK button, so no code is generated from incomplete
        ' input.
        If Texte_Message_ActionTextBox.Text = "" OrElse ComboBox1.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim sw As IO.StringWriter = New System.IO.StringWriter
        Dim myProvider As System.CodeDom.Compiler.CodeDomProvider = Compiler.CodeDomProvider.CreateProvider("VB")
        Dim Methode As CodeMethodReferenceExpression = New CodeMethodReferenceExpression(New CodeTypeReferenceExpression("System.Xml.Linq.XDocument"), "Load")
        Dim Parametres As CodeExpression() = {New CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, True, True))}
        Dim Appel As CodeMethodInvokeExpression = New CodeMethodInvokeExpression(Methode, Parametres)
        ' The statement has the same shape as the one `GetVBCode` builds in a function context, so
        ' the preview matches the code that is emitted.
        myProvider.GenerateCodeFromStatement(New CodeAssignStatement(New CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName), Appel), sw, New CodeDom.Compiler.CodeGeneratorOptions())
        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' Only the first member of the first type in the first namespace is read, and it is
        ' treated as a method.
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each element As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                If TypeOf element Is CodeAssignStatement Then
                    With CType(element, CodeAssignStatement)
                        ' Every assignment overwrites the combo selection, so the last assignment
                        ' in the method wins.
                        ComboBox1.SetSelectedVariableName(CType(.Left, CodeVariableReferenceExpression).VariableName)
                        If TypeOf .Right Is CodeMethodInvokeExpression Then
                            With CType(.Right, CodeMethodInvokeExpression)
                                ' The path is taken only when `Load`'s first argument is a
                                ' literal. For example, `Load("C:\x.xml")` sets the text to
                                ' `C:\x.xml`, while a variable argument leaves the text unchanged.
                                If .Method.MethodName = "Load" AndAlso .Parameters.Count > 0 AndAlso TypeOf .Parameters(0) Is CodePrimitiveExpression Then
                                    Me.Texte_Message_ActionTextBox.Text = CStr(CType(.Parameters(0), CodePrimitiveExpression).Value)
                                End If
                            End With
                        End If
                    End With
                End If
            Next
        End If
    End Sub

End Class

' Provides the dialog that Partager_HTML's Main and Modify use to edit the HTML value to share.
' The caller sets Tools and Param1 before ShowDialog. Load copies Param1 into ActionTextBox1, and
' OK copies the text back, closing with DialogResult.OK only when the text is non-empty. Refresh
' Code writes into the code editor the same SetHtmlFormat expression that Partager_HTML.GetVBCode
' builds. Parse Code works the other way, reading a literal argument out of parsed code into the
' text box.
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Drawing
Imports System.IO
Imports System.Resources
Imports System.Windows
Imports System.Windows.Forms
Imports CyvoLio.Plugins4

Public Class Partager_HTML_Form
    Inherits Plugins4.ActionForm

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' Runs after the caller has assigned Tools and Param1; an empty or Nothing Param1 leaves the
    ''' box blank.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""
            If .Param1 <> Nothing Then .ActionTextBox1.Text = .Param1
        End With
    End Sub

#End Region

#Region "OK"

    Private Sub FonctionForm_OnOKButtonClicked(sender As System.Object, e As System.EventArgs) Handles MyBase.OnOKButtonClicked
        With Me
            ' With empty text, Exit Sub returns before DialogResult is set, so the dialog stays
            ' open and ShowDialog has not returned yet.
            If .ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .ActionTextBox1.Text
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

#End Region

#Region "Cancel"

    Private Sub FonctionForm_OnCancelButtonClicked(sender As System.Object, e As System.EventArgs) Handles MyBase.OnCancelButtonClicked
        Me.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "Refresh Code"

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As System.Object, e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick

        ' The same empty-text check as OK applies, so no preview is built from an empty value.
        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw As New System.IO.StringWriter
        ' Mirrors the default expression of Partager_HTML.GetVBCode, so the preview matches the
        ' code generated when custom code is off.
        Dim codeMethode As New CodeSnippetExpression("e.Request.Data.SetHtmlFormat(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, True) & ")")
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(codeMethode, sw, New CodeGeneratorOptions)
        sw.Close()
        CodeEditor_Text = sw.ToString()


    End Sub

#End Region

#Region "Parse Code"

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles MyBase.OnParseCodeButtonClick


        ' sender carries the parsed code unit; the handler does nothing when parsing produced no
        ' namespace.
        If sender Is Nothing OrElse sender.Namespaces.Count = 0 Then
            Exit Sub
        End If
        ' Only the first member of the first type of the first namespace is read as the method
        ' whose statements are scanned.
        For Each statement As CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            If TypeOf statement Is CodeExpressionStatement AndAlso TypeOf (DirectCast(statement, CodeExpressionStatement).Expression) Is CodeMethodInvokeExpression Then
                Dim methodeInvoke As CodeMethodInvokeExpression = DirectCast(DirectCast(statement, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                ' Only a literal first argument is accepted, so a call such as
                ' SetHtmlFormat(someVariable) leaves the text box unchanged. If several calls
                ' match, the last one wins.
                If methodeInvoke.Method.MethodName = "SetHtmlFormat" AndAlso methodeInvoke.Parameters.Count > 0 AndAlso TypeOf methodeInvoke.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                    ActionTextBox1.Text = DirectCast(methodeInvoke.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                End If
            End If

        Next

    End Sub

#End Region

End Class

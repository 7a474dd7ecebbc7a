Imports System.Resources
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' The controls come from the designer part of this class. Param1, Tools and CodeEditor_Text belong
''' to the ActionForm base.
''' </summary>
Public Class Partager_URL_Form

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        'languagize all existing controls and properties
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            'Load Params value into the interface
            .ActionTextBox1.Tools = .Tools
            ' A new action starts on this sample address. Param1 replaces it only when it is
            ' neither Nothing nor "".
            .ActionTextBox1.Text = "http://www.domain.com"
            If .Param1 <> Nothing Then .ActionTextBox1.Text = .Param1
        End With
    End Sub

    ''' <summary>
    ''' Only empty text is rejected, and any other text, even a space, is accepted. After the
    ''' message, DialogResult is left unset and the form stays open.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        'Here you have to put the verification of all variables
        If ActionTextBox1.Text = "" Then ' Use for a Texbox
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
        Else
            'if all is correct then copy before closing all user choices to the action parameters 
            Param1 = ActionTextBox1.Text

            'Choose the right result for the Dialog Form
            DialogResult = System.Windows.Forms.DialogResult.OK

            'Close the form
            Me.Close()
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        ' it is not necessary to do a verification before cancelling the form.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the same expression as GetVBCode does, so the preview matches the generated code.
    ''' Change both together.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        'this function is raised whenever the user click on the refresh button ... The function will generate the code corresponding to the actual user selection 
        'and put the resultant code text into the codeeditor text property
        If ActionTextBox1.Text = "" Then ' Use for a Texbox
            MsgBox(RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation)
        Else
            Dim sw As New System.IO.StringWriter
            Dim MyExpression As New CodeSnippetExpression("e.Request.Data.SetUri(New Uri(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, True) & "))")
            Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB").GenerateCodeFromExpression(MyExpression, sw, New CodeGeneratorOptions())
            sw.Close()
            CodeEditor_Text = sw.ToString
        End If
    End Sub

    ''' <summary>
    ''' Only Namespaces.Count is checked. The unit must also hold a type whose first member is a
    ''' method.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        'This function is raised whenever the user clicks on the reparse code button. It's usefull to take a look on the actual code editor code
        'to update the user control according to the actual value. The code editor content is passed as a parameter.
        'The sender is a code compile unit (Namespace, Type, Member, Expression, Statement) so, it is possible to investigate every element and 
        'to fill back the user controls.
        'this function is used to load an existing expression into the user interface

        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then '(In vb.net, each code compile unit have just one namespace in its collection)
            'The Namespace contains the Declaration Type which could contains one or more member
            'Depending on the member type (function, sub, other,...)
            'the program have to parse every statements collection
            For Each statement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                If TypeOf statement Is CodeExpressionStatement Then
                    If TypeOf DirectCast(statement, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                        With DirectCast(DirectCast(statement, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                            If .Method.MethodName = "SetUri" AndAlso .Parameters.Count > 0 AndAlso TypeOf .Parameters(0) Is CodeObjectCreateExpression AndAlso TypeOf DirectCast(.Parameters(0), CodeObjectCreateExpression).Parameters(0) Is CodePrimitiveExpression Then
                                ' Only a literal argument is read back: a variable or an
                                ' expression inside New Uri leaves the field as it is.
                                ActionTextBox1.Text = CType(DirectCast(.Parameters(0), CodeObjectCreateExpression).Parameters(0), CodePrimitiveExpression).Value
                            End If
                        End With
                    End If
                End If
            Next
        End If
    End Sub
End Class

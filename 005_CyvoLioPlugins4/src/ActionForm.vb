Imports System.CodeDom
Imports CyvoLio.SZVB.Projet

''' <summary>
''' The frame of every action dialog: title and icon, OK and Cancel, help, the async box, the code
''' editor and the variables manager. Derived forms put their fields in Center_Panel and
''' Controls_Panel; their OK and Cancel handlers validate, set DialogResult and close.
''' </summary>
Public Class ActionForm

    Public Event OnOKButtonClicked(sender As Object, e As EventArgs)
    Public Event OnCancelButtonClicked(sender As Object, e As EventArgs)
    ''' <summary>The handlers write the code of the fields into CodeEditor_Text.</summary>
    Public Event OnRefreshCodeButtonClick(sender As Object, e As EventArgs)
    ''' <summary>Sender is the editor's code parsed, or a unit with no namespace when it does not parse.</summary>
    Public Event OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs)

    Public Property Tools As Tools
    Public Property Help_File As String
    Public Property Param1 As String
    Public Property Param2 As String
    Public Property Param3 As String
    Public Property Param4 As String
    Public Property Param5 As String
    Public Property Param6 As String
    Public Property Param7 As String
    Public Property Param8 As String

    Public Property Title As String
        Get
            Return Title_Label.Text
        End Get
        Set(value As String)
            Title_Label.Text = value
            Text = value
        End Set
    End Property

    Public Property Icon_Windows As Image
        Get
            Return Icon_PictureBox.Image
        End Get
        Set(value As Image)
            Icon_PictureBox.Image = value
        End Set
    End Property

    Public Property CancelButtonText As String
        Get
            Return Cancel_Button.Text
        End Get
        Set(value As String)
            Cancel_Button.Text = value
        End Set
    End Property

    Public Property Async_CheckBox_Visible As Boolean
        Get
            Return Async_CheckBox.Visible
        End Get
        Set(value As Boolean)
            Async_CheckBox.Visible = value
        End Set
    End Property

    Public Property Async_CheckBox_Checked As Boolean
        Get
            Return Async_CheckBox.Checked
        End Get
        Set(value As Boolean)
            Async_CheckBox.Checked = value
        End Set
    End Property

    Private _codeEditorShown As Boolean

    ''' <summary>Shows or hides the code editor: the dialog grows by its height to show it, and shrinks back.</summary>
    Public Property CodeEditor_Shown As Boolean
        Get
            Return _codeEditorShown
        End Get
        Set(value As Boolean)
            If value = _codeEditorShown Then Return
            _codeEditorShown = value
            Code_Panel.Visible = value
            ClientSize = New Size(ClientSize.Width, ClientSize.Height + If(value, Code_Panel.Height, -Code_Panel.Height))
        End Set
    End Property

    ''' <summary>True when the editor's code replaces the generated one.</summary>
    Public Property CodeEditor_Used As Boolean
        Get
            Return CodeEditor_Used_CheckBox.Checked
        End Get
        Set(value As Boolean)
            CodeEditor_Used_CheckBox.Checked = value
        End Set
    End Property

    Public Property CodeEditor_Text As String
        Get
            Return CodeEditor_TextBox.Text
        End Get
        Set(value As String)
            CodeEditor_TextBox.Text = value
        End Set
    End Property

    Public Property ParseCode_Button_Visible As Boolean
        Get
            Return ParseCode_Button.Visible
        End Get
        Set(value As Boolean)
            ParseCode_Button.Visible = value
        End Set
    End Property

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        RaiseEvent OnOKButtonClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        RaiseEvent OnCancelButtonClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub Help_Button_Click(sender As Object, e As EventArgs) Handles Help_Button.Click
        If Not String.IsNullOrEmpty(Help_File) Then Process.Start(Help_File)
    End Sub

    ''' <summary>Opening the editor empty fills it with the code of the fields.</summary>
    Private Sub ShowCode_Button_Click(sender As Object, e As EventArgs) Handles ShowCode_Button.Click
        CodeEditor_Shown = Not CodeEditor_Shown
        If CodeEditor_Shown AndAlso CodeEditor_Text = "" Then RaiseEvent OnRefreshCodeButtonClick(Me, EventArgs.Empty)
    End Sub

    Private Sub RefreshCode_Button_Click(sender As Object, e As EventArgs) Handles RefreshCode_Button.Click
        RaiseEvent OnRefreshCodeButtonClick(Me, EventArgs.Empty)
    End Sub

    Private Sub ParseCode_Button_Click(sender As Object, e As EventArgs) Handles ParseCode_Button.Click
        RaiseEvent OnParseCodeButtonClick(CyvoLio.SZVB.Parser.VBCodeParser.Parse(CodeEditor_Text), EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Asks for a new variable and adds it to the current project, unless one of that name is there.
    ''' </summary>
    Public Sub Variables_Manager_Button_Click(sender As Object, e As EventArgs) Handles Variables_Manager_Button.Click
        If Tools Is Nothing Then Return
        Using dialog As New Form With {.Text = ToolTip1.GetToolTip(Variables_Manager_Button), .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent,
                                       .ClientSize = New Size(300, 90), .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
            Dim name As New TextBox With {.Location = New Point(10, 10), .Width = 280}
            Dim isArray As New CheckBox With {.Location = New Point(10, 40), .AutoSize = True, .Text = RM.GetString("Tableau_Text")}
            Dim ok As New Button With {.Location = New Point(215, 60), .Text = "OK", .DialogResult = DialogResult.OK}
            dialog.Controls.AddRange({name, isArray, ok})
            dialog.AcceptButton = ok
            If dialog.ShowDialog(Me) <> DialogResult.OK OrElse name.Text.Trim() = "" Then Return
            If Tools.GetCurrentProjectVariableList().Any(Function(v) v.Name = name.Text.Trim()) Then Return
            Tools.GetCurrentProjectVariableList().Add(New Variable(name.Text.Trim(), isArray.Checked, Nothing, Nothing, False))
        End Using
    End Sub

End Class

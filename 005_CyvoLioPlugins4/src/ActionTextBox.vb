''' <summary>
''' A text box for a text typed by the user that may hold key variables: its button lists the
''' project's variables and inserts the one picked as %(VARIABLE=name)% at the caret, for
''' Tools.TransformKeyVariables to turn into code.
''' </summary>
Public Class ActionTextBox

    Public Property Tools As Tools
    ''' <summary>Kept for the dialogs that set it; no spelling checker runs here.</summary>
    Public Property SpellCheck As Boolean

    Public Property IsReadOnly As Boolean
        Get
            Return Text_TextBox.ReadOnly
        End Get
        Set(value As Boolean)
            Text_TextBox.ReadOnly = value
            Insert_Button.Enabled = Not value
        End Set
    End Property

    Public Property Multiline As Boolean
        Get
            Return Text_TextBox.Multiline
        End Get
        Set(value As Boolean)
            Text_TextBox.Multiline = value
            Text_TextBox.ScrollBars = If(value, ScrollBars.Vertical, ScrollBars.None)
        End Set
    End Property

    Public Property WordWrap As Boolean
        Get
            Return Text_TextBox.WordWrap
        End Get
        Set(value As Boolean)
            Text_TextBox.WordWrap = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return Text_TextBox.Text
        End Get
        Set(value As String)
            Text_TextBox.Text = value
        End Set
    End Property

    ''' <summary>Lists the project's variables, then the application's folder.</summary>
    Private Sub Insert_Button_Click(sender As Object, e As EventArgs) Handles Insert_Button.Click
        Insert_Menu.Items.Clear()
        If Tools IsNot Nothing Then
            For Each variable In Tools.GetCurrentProjectVariableList()
                Insert_Menu.Items.Add(variable.Name, Nothing, AddressOf Insert_Item_Click).Tag = "%(VARIABLE=" & variable.Name & ")%"
            Next
        End If
        Insert_Menu.Items.Add(New ToolStripSeparator)
        Insert_Menu.Items.Add(RM.GetString("Application_Path"), Nothing, AddressOf Insert_Item_Click).Tag = "%(APPLICATION=APPLICATION_PATH)%"
        Insert_Menu.Show(Insert_Button, 0, Insert_Button.Height)
    End Sub

    Private Sub Insert_Item_Click(sender As Object, e As EventArgs)
        Text_TextBox.SelectedText = CStr(DirectCast(sender, ToolStripItem).Tag)
        Text_TextBox.Focus()
    End Sub

    Private Sub Text_TextBox_TextChanged(sender As Object, e As EventArgs) Handles Text_TextBox.TextChanged
        OnTextChanged(e)
    End Sub

End Class

Imports System.Globalization

''' <summary>
''' Edits a value and its kind, chosen with the kind buttons: GetGeneratedCode gives the VB expression
''' of the value, GetStrictValue the plain value and Editor its kind. SetStrictValue and
''' SetGeneratedCode restore them.
''' </summary>
Public Class ValueEdit

    Public Enum ValueType
        ''' <summary>A value or a reference typed as code, key variables allowed.</summary>
        ValueOrReference
        ''' <summary>A text, key variables allowed.</summary>
        Text
        Number
        TrueFalse
        Color
        ''' <summary>A variable of the project.</summary>
        Variables
        ''' <summary>The name of a resource of the project.</summary>
        Resources
        ''' <summary>VB code, as typed, key variables allowed.</summary>
        VBNet
        ''' <summary>Any other expression, as typed, key variables allowed.</summary>
        Other
    End Enum

    Private _editor As ValueType
    ''' <summary>The code given by SetGeneratedCode, until the value is edited.</summary>
    Private _generatedCode As String

    ''' <summary>The buttons of the kinds Text to Other, in the order of ValueType.</summary>
    Private Function KindButtons() As ToolStripButton()
        Return {Text_Button, Number_Button, TrueFalse_Button, Color_Button, Variables_Button, Resources_Button, VBNet_Button, Other_Button}
    End Function

    Public Property Tools As Tools
        Get
            Return Value_TextBox.Tools
        End Get
        Set(value As Tools)
            Value_TextBox.Tools = value
            Variables_ComboBox.Tools = value
        End Set
    End Property

    Public Property Editor As ValueType
        Get
            Return _editor
        End Get
        Set(value As ValueType)
            _editor = value
            _generatedCode = Nothing
            For Each button In KindButtons()
                button.Button.FlatStyle = If(Array.IndexOf(KindButtons(), button) + 1 = value, FlatStyle.Flat, FlatStyle.System)
            Next
            Value_TextBox.Visible = value = ValueType.ValueOrReference OrElse value = ValueType.Text OrElse value >= ValueType.Resources
            ' A resource's name takes no key variable: the other text kinds turn them into code.
            Value_TextBox.Insert_Button.Visible = value <> ValueType.Resources
            Number_UpDown.Available = value = ValueType.Number
            TrueFalse_CheckBox.Visible = value = ValueType.TrueFalse
            Color_Button.Button.BackColor = If(value = ValueType.Color, _color, SystemColors.Control)
            Variables_ComboBox.Visible = value = ValueType.Variables
        End Set
    End Property

    Private _color As Color = Drawing.Color.Black

#Region " Kind buttons "

    Public Property TextButtonVisible As Boolean
        Get
            Return Text_Button.Available
        End Get
        Set(value As Boolean)
            Text_Button.Available = value
        End Set
    End Property

    Public Property NumberButtonVisible As Boolean
        Get
            Return Number_Button.Available
        End Get
        Set(value As Boolean)
            Number_Button.Available = value
        End Set
    End Property

    Public Property TrueFalseButtonVisible As Boolean
        Get
            Return TrueFalse_Button.Available
        End Get
        Set(value As Boolean)
            TrueFalse_Button.Available = value
        End Set
    End Property

    Public Property ColorButtonVisible As Boolean
        Get
            Return Color_Button.Available
        End Get
        Set(value As Boolean)
            Color_Button.Available = value
        End Set
    End Property

    Public Property VariablesButtonVisible As Boolean
        Get
            Return Variables_Button.Available
        End Get
        Set(value As Boolean)
            Variables_Button.Available = value
        End Set
    End Property

    Public Property ResourcesButtonVisible As Boolean
        Get
            Return Resources_Button.Available
        End Get
        Set(value As Boolean)
            Resources_Button.Available = value
        End Set
    End Property

    Public Property VBNetButtonVisible As Boolean
        Get
            Return VBNet_Button.Available
        End Get
        Set(value As Boolean)
            VBNet_Button.Available = value
        End Set
    End Property

    Public Property OtherButtonVisible As Boolean
        Get
            Return Other_Button.Available
        End Get
        Set(value As Boolean)
            Other_Button.Available = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        For Each button In KindButtons()
            button.AutoSize = False
            button.Width = 24
            AddHandler button.Button.Click, AddressOf Kind_Button_Click
            ' Mono leaves a hidden item's button where it was, over the next kind's button.
            AddHandler button.AvailableChanged, Sub() button.Button.Visible = button.Available
        Next
        ' The field is kept at its preferred size, which Mono gives as about 20 x 4 pixels: it takes
        ' this least width and the height of its text, from the top of its place.
        Number_UpDown.NumericUpDown.MinimumSize = New Size(100, 0)
        Number_UpDown.ControlAlign = ContentAlignment.TopLeft
        AddHandler Number_UpDown.NumericUpDown.SizeChanged, Sub() Number_UpDown.NumericUpDown.Height = Number_UpDown.NumericUpDown.PreferredHeight
        Editor = ValueType.ValueOrReference
    End Sub

    Private Sub Kind_Button_Click(sender As Object, e As EventArgs)
        Dim clicked = KindButtons().First(Function(b) b.Button Is sender)
        If clicked Is Color_Button AndAlso Editor = ValueType.Color Then
            Using dialog As New ColorDialog With {.Color = _color}
                If dialog.ShowDialog() = DialogResult.OK Then _color = dialog.Color
            End Using
        End If
        Editor = CType(Array.IndexOf(KindButtons(), clicked) + 1, ValueType)
    End Sub

#End Region

    ''' <summary>The plain value: the text, number, True/False, colour (ARGB), variable or resource name, or code.</summary>
    Public Function GetStrictValue() As String
        Select Case Editor
            Case ValueType.Number
                Return Number_UpDown.Value.ToString(CultureInfo.InvariantCulture)
            Case ValueType.TrueFalse
                Return TrueFalse_CheckBox.Checked.ToString()
            Case ValueType.Color
                Return _color.ToArgb().ToString(CultureInfo.InvariantCulture)
            Case ValueType.Variables
                Return Variables_ComboBox.GetSelectedVariableName()
            Case Else
                Return Value_TextBox.Text
        End Select
    End Function

    ''' <summary>Shows the value as a value of that kind.</summary>
    Public Sub SetStrictValue(value As String, kind As ValueType)
        Editor = kind
        Select Case kind
            Case ValueType.Number
                Number_UpDown.Value = Decimal.Parse(value, CultureInfo.InvariantCulture)
            Case ValueType.TrueFalse
                TrueFalse_CheckBox.Checked = Boolean.Parse(value)
            Case ValueType.Color
                _color = Drawing.Color.FromArgb(Integer.Parse(value, CultureInfo.InvariantCulture))
                Color_Button.Button.BackColor = _color
            Case ValueType.Variables
                Variables_ComboBox.SetSelectedVariableName(value)
            Case Else
                Value_TextBox.Text = value
        End Select
        _generatedCode = Nothing
    End Sub

    ''' <summary>The VB expression of the value, as pasted into the generated call.</summary>
    Public Function GetGeneratedCode() As String
        If _generatedCode IsNot Nothing Then Return _generatedCode
        Dim value = GetStrictValue()
        Select Case Editor
            Case ValueType.Text
                Return Tools.TransformKeyVariables(value, True, True)
            Case ValueType.ValueOrReference, ValueType.VBNet, ValueType.Other
                Return Tools.TransformKeyVariables(value, False, False)
            Case ValueType.Color
                Return "System.Drawing.Color.FromArgb(" & value & ")"
            Case ValueType.Resources
                Return "My.Resources." & value
            Case Else
                Return value
        End Select
    End Function

    ''' <summary>Gives back that code until the value is edited.</summary>
    Public Sub SetGeneratedCode(code As String)
        _generatedCode = code
    End Sub

    Private Sub Value_Changed(sender As Object, e As EventArgs) Handles Value_TextBox.TextChanged, TrueFalse_CheckBox.CheckedChanged, Variables_ComboBox.DropDownClosed
        _generatedCode = Nothing
    End Sub

End Class

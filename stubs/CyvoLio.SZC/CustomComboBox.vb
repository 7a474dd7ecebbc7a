' Stand-in for the maker's CyvoLio.SZC.CustomComboBox: a combo box whose drop-down shows any
' control. Not the maker's code.
Namespace CyvoLio.SZC.CustomComboBox

    ''' <summary>Which size the drop-down takes.</summary>
    Public Enum SizeMode
        UseComboSize
        UseControlSize
        UseDropSize
    End Enum

    ''' <summary>
    ''' A combo box that, on opening, raises DropDown, then shows DropDownControl in a PopupDropDown,
    ''' and raises DropDownClosed once that closes.
    ''' </summary>
    Public Class CustomComboBox
        Inherits ComboBox

        Private _dropDownControl As Control
        Private _popup As PopupDropDown

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        Public Property DropDownControl As Control
            Get
                Return _dropDownControl
            End Get
            Set(value As Control)
                _dropDownControl = value
                _popup = Nothing
            End Set
        End Property

        Public Property DropSize As Size = New Size(121, 106)
        Public Property ControlSize As Size = New Size(121, 106)
        Public Property DropDownSizeMode As SizeMode = SizeMode.UseControlSize
        Public Property AllowResizeDropDown As Boolean

        ''' <summary>Opens or closes the drop-down control.</summary>
        Public Shadows Property DroppedDown As Boolean
            Get
                Return _popup IsNot Nothing AndAlso _popup.Visible
            End Get
            Set(value As Boolean)
                If value = DroppedDown Then Return
                If value Then
                    ShowDropDown()
                Else
                    _popup.Close()
                End If
            End Set
        End Property

        Private Sub ShowDropDown()
            OnDropDown(EventArgs.Empty)
            If _dropDownControl Is Nothing Then Return
            If _popup Is Nothing Then
                _popup = New PopupDropDown(_dropDownControl)
                AddHandler _popup.Closed, Sub() OnDropDownClosed(EventArgs.Empty)
            End If
            _popup.Resizable = AllowResizeDropDown
            Select Case DropDownSizeMode
                Case SizeMode.UseComboSize
                    _popup.ContentSize = New Size(Width, DropSize.Height)
                Case SizeMode.UseControlSize
                    _popup.ContentSize = ControlSize
                Case Else
                    _popup.ContentSize = DropSize
            End Select
            _popup.Show(Me, New Point(0, Height))
        End Sub

        ''' <summary>The drop-down goes with the combo box: Mono's finalizer would dispose it after the display has gone.</summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _popup?.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                DroppedDown = Not DroppedDown
            Else
                MyBase.OnMouseDown(e)
            End If
        End Sub
    End Class

    ''' <summary>The drop-down window: hosts one control, which it becomes the parent of.</summary>
    Public Class PopupDropDown
        Inherits ToolStripDropDown

        Private Const GripSize As Integer = 8
        Private ReadOnly _host As ToolStripControlHost
        Private _resizeFrom As Point?

        Public Sub New(content As Control)
            _host = New ToolStripControlHost(content) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty}
            AutoSize = False
            Padding = Padding.Empty
            Items.Add(_host)
            If content.Parent IsNot Me Then content.Parent = Me
        End Sub

        ''' <summary>When True, dragging the bottom-right corner resizes the drop-down.</summary>
        Public Property Resizable As Boolean

        Public Property ContentSize As Size
            Get
                Return _host.Size
            End Get
            Set(value As Size)
                Padding = If(Resizable, New Padding(0, 0, 0, GripSize), Padding.Empty)
                Size = New Size(value.Width, value.Height + Padding.Vertical)
                _host.Size = value
                ' At the popup's origin: the control keeps the location it had before it was hosted.
                _host.Control.Bounds = New Rectangle(Point.Empty, value)
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If Resizable AndAlso e.Y >= Height - GripSize Then _resizeFrom = e.Location
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If Resizable Then Cursor = If(e.Y >= Height - GripSize, Cursors.SizeNS, Cursors.Default)
            If _resizeFrom.HasValue Then
                ContentSize = New Size(Math.Max(20, ContentSize.Width + e.X - _resizeFrom.Value.X), Math.Max(20, ContentSize.Height + e.Y - _resizeFrom.Value.Y))
                _resizeFrom = e.Location
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _resizeFrom = Nothing
            MyBase.OnMouseUp(e)
        End Sub
    End Class

End Namespace

''' <summary>
''' Wraps a Button and a NumericUpDown as tool strip items by hosting each control through
''' ToolStripControlHost. Each wrapper reapplies its layout whenever its bounds change: the button
''' fills the item at a fixed height of 22, and the numeric box takes its preferred size. Pressing
''' Enter in the numeric box raises the item's Validated event.
''' </summary>
Friend Class ToolStripButton
    Inherits ToolStripControlHost

    Public Sub New()

        ' Creates a standard Button control as the hosted control. 
        MyBase.New(New Button)

        With Button
            .Dock = DockStyle.Fill
            .FlatStyle = FlatStyle.System
        End With
        Me.Height = 22
    End Sub
    Public ReadOnly Property Button() As Button
        Get
            Return TryCast(Me.Control, Button)
        End Get
    End Property

    Protected Overrides Sub OnBoundsChanged()
        MyBase.OnBoundsChanged()
        With Button
            .Dock = DockStyle.Fill
        End With
        ' A new height changes the bounds again and re-enters this method. Setting it only when it
        ' differs stops the second pass.
        If Me.Height <> 22 Then Me.Height = 22
    End Sub

End Class

Friend Class ToolStripNumericUpDown
    Inherits ToolStripControlHost

    Public Sub New()

        MyBase.New(New NumericUpDown)

        With NumericUpDown
            .Dock = DockStyle.Fill
            .Minimum = 0
            ' Values run from 0 to 999999999999, so the Value setter throws
            ' ArgumentOutOfRangeException for negatives or anything larger.
            .Maximum = 999999999999D
            .Size = NumericUpDown.PreferredSize
        End With

        AddHandler NumericUpDown.KeyPress, AddressOf On_Key_Press
    End Sub
    Public ReadOnly Property NumericUpDown() As NumericUpDown
        Get
            Return TryCast(Me.Control, NumericUpDown)
        End Get
    End Property

    Protected Overrides Sub OnBoundsChanged()
        MyBase.OnBoundsChanged()
        NumericUpDown.Size = NumericUpDown.PreferredSize
    End Sub

    Private Sub On_Key_Press(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter raises the host item's Validated event, so code listening on the tool strip item
        ' can act without focus leaving the box.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            Me.OnValidated(New System.EventArgs)
        End If
    End Sub


    Public Property Value() As Decimal
        Get
            Return NumericUpDown.Value
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Value = value
        End Set
    End Property

End Class

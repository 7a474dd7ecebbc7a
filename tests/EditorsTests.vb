Imports CyvoLio.Plugins4

Public Class EditorsTests

    <Fact>
    Public Sub ActionTextBox_InsertsAVariableToken_ThatBecomesCode()
        Dim tools = NewTools()
        Using host As New Form, box As New ActionTextBox With {.Tools = tools}
            host.Controls.Add(box)
            host.Show()
            box.Text = "Bonjour "
            ' The caret goes to offset 8, the end of "Bonjour ", with nothing selected, so the
            ' token is inserted after the trailing space rather than replacing any text.
            Find(Of TextBox)(box, "Text_TextBox").Select(8, 0)
            Click(box, "Insert_Button")
            Dim menu = Find(Of Button)(box, "Insert_Button").ContextMenuStrip
            ' The Insert button's context menu lists the project variables by name, and Single
            ' requires exactly one item titled "texte", which NewTools provides.
            menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "texte").PerformClick()

            Assert.Equal("Bonjour %(VARIABLE=texte)%", box.Text)
            ' The two True flags make the stored text turn into a VB concatenation: the literal
            ' part is quoted, and the token becomes the bare variable name.
            Assert.Equal("""Bonjour "" & texte", tools.TransformKeyVariables(box.Text, True, True))
        End Using
    End Sub

    <Fact>
    Public Sub ValueEdit_GivesTheExpressionOfEachKind_AndRestoresIt()
        Using host As New Form, edit As New ValueEdit With {.Tools = NewTools(), .Editor = ValueEdit.ValueType.Text}
            host.Controls.Add(edit)
            host.Show()
            Find(Of ActionTextBox)(edit, "Value_TextBox").Text = "a %(VARIABLE=texte)%"
            ' GetGeneratedCode gives the VB expression, with tokens replaced by code, while
            ' GetStrictValue keeps the raw token text for saving and restoring.
            Assert.Equal("""a "" & texte", edit.GetGeneratedCode())
            Assert.Equal("a %(VARIABLE=texte)%", edit.GetStrictValue())

            ' SetStrictValue also switches the editor's kind, which the next assertion checks
            ' through Editor.
            edit.SetStrictValue("12.5", ValueEdit.ValueType.Number)
            Assert.Equal("12.5", edit.GetGeneratedCode())
            Assert.Equal(ValueEdit.ValueType.Number, edit.Editor)

            edit.SetStrictValue("-16776961", ValueEdit.ValueType.Color)
            ' The stored colour integer is passed unchanged into a fully qualified Color.FromArgb
            ' call.
            Assert.Equal("System.Drawing.Color.FromArgb(-16776961)", edit.GetGeneratedCode())

            edit.SetStrictValue("True", ValueEdit.ValueType.TrueFalse)
            Assert.Equal("True", edit.GetGeneratedCode())

            ' Every kind that offers the "%" button turns its tokens into code.
            For Each kind In {ValueEdit.ValueType.ValueOrReference, ValueEdit.ValueType.Resources, ValueEdit.ValueType.VBNet, ValueEdit.ValueType.Other}
                edit.SetStrictValue("CInt(%(VARIABLE=nombre)%) * 2", kind)
                ' Only kinds that show the Insert button are asserted, so a kind that hides it
                ' passes without a check.
                If Find(Of Button)(edit, "Insert_Button").Visible Then Assert.Equal("CInt(nombre) * 2", edit.GetGeneratedCode())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ValueEdit_GivesATypedNumberAndAPickedVariableBack()
        Using host As New Form, edit As New ValueEdit With {.Tools = NewTools(), .ColorButtonVisible = False}
            host.Controls.Add(edit)
            host.Show()
            ' The bar: the kinds Text to Other, then the number field.
            Dim strip = Find(Of ToolStrip)(edit, "Kinds_ToolStrip")
            Dim bar = strip.Items.Cast(Of ToolStripControlHost).Select(Function(item) item.Control).ToList()
            ' Clicking the second kind button switches to the number editor; bar(8) is the number
            ' field that follows the kind buttons.
            DirectCast(bar(1), Button).PerformClick()
            Dim number = DirectCast(bar(8), NumericUpDown)
            Dim typed = number.Controls.OfType(Of TextBox).Single()
            ' The NumericUpDown's inner TextBox must fit inside its client area, or the typed
            ' digits would be clipped; the failure message carries the size to show by how much.
            Assert.True(number.ClientRectangle.Contains(typed.Bounds), "the number field hides its text: " & number.Size.ToString())
            typed.Text = ""
            For Each key In "42"
                ' OnKeyPress is protected, so it is invoked by reflection to let the control see
                ' each key as if typed, then the character is put in through SelectedText.
                GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(typed, {New KeyPressEventArgs(key)})
                typed.SelectedText = key
            Next
            Assert.Equal("42", edit.GetGeneratedCode())

            ' The Colour kind is hidden: the button at the Variable item's place is the Variable button.
            Dim place = strip.Items(4).Bounds
            ' Asking the strip for its visible child at the centre of item 4 shows what the user
            ' would click there, since the hidden Colour kind must not leave a gap.
            Dim onScreen = strip.GetChildAtPoint(New Point(place.X + place.Width \ 2, place.Y + place.Height \ 2), GetChildAtPointSkip.Invisible)
            Assert.Same(bar(4), onScreen)
            DirectCast(onScreen, Button).PerformClick()
            Dim picker = Find(Of VariablesComboBox)(edit, "Variables_ComboBox")
            picker.DroppedDown = True
            Dim list = picker.DropDownControl
            ' The list must lie inside its popup's client rectangle, or some of its rows would be
            ' drawn out of view.
            Assert.True(list.Parent.ClientRectangle.Contains(list.Bounds), "the list lies outside its popup: " & list.Bounds.ToString())
            Dim row = Find(Of ListView)(list, "ListView1").Items("texte")
            row.Selected = True
            ' Setting Selected alone does not raise Click, and the picker takes the value on
            ' Click, so RaiseClick imitates the mouse.
            RaiseClick(row.ListView)
            Assert.Equal("texte", edit.GetStrictValue())
            Assert.Equal("texte", edit.GetGeneratedCode())
        End Using
    End Sub

    <Fact>
    Public Sub ControlsComboBox_ListsTheControlsOfAType_AndGivesThePickedFullName()
        Using host As New Form, picker As New ControlsComboBox With {.Tools = NewTools()}
            host.Controls.Add(picker)
            host.Show()
            picker.ControlsTypesToShow.Add("CyvoLio.SZC.WPFDesigner.Controls.MediaElement")
            picker.ReloadControlsList()
            picker.DroppedDown = True
            Dim tree = Find(Of CyvoLio.SZVB.TreeListView.TreeListView)(picker.DropDownControl, "TreeListView1")
            ' Only the MediaElement control is listed, because Label1's type is not in
            ' ControlsTypesToShow; each node's Tag holds the full name that is returned.
            Assert.Equal({"Me.Video1"}, tree.Nodes.Select(Function(n) CStr(n.Tag)))
            tree.Nodes.Single().Selected = True
            Assert.Equal("Me.Video1", picker.GetSelectedControl())
            ' A control of a type that is not listed is refused, and the refusal also clears the
            ' previous selection to "".
            Assert.False(picker.SetSelectedControl("Me.Label1"))
            Assert.Equal("", picker.GetSelectedControl())
        End Using
    End Sub

End Class

Imports CyvoLio.Plugins4

Public Class EditorsTests

    <Fact>
    Public Sub ActionTextBox_InsertsAVariableToken_ThatBecomesCode()
        Dim tools = NewTools()
        Using host As New Form, box As New ActionTextBox With {.Tools = tools}
            host.Controls.Add(box)
            host.Show()
            box.Text = "Bonjour "
            Find(Of TextBox)(box, "Text_TextBox").Select(8, 0)
            Click(box, "Insert_Button")
            Dim menu = Find(Of Button)(box, "Insert_Button").ContextMenuStrip
            menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "texte").PerformClick()

            Assert.Equal("Bonjour %(VARIABLE=texte)%", box.Text)
            Assert.Equal("""Bonjour "" & texte", tools.TransformKeyVariables(box.Text, True, True))
        End Using
    End Sub

    <Fact>
    Public Sub ValueEdit_GivesTheExpressionOfEachKind_AndRestoresIt()
        Using host As New Form, edit As New ValueEdit With {.Tools = NewTools(), .Editor = ValueEdit.ValueType.Text}
            host.Controls.Add(edit)
            host.Show()
            Find(Of ActionTextBox)(edit, "Value_TextBox").Text = "a %(VARIABLE=texte)%"
            Assert.Equal("""a "" & texte", edit.GetGeneratedCode())
            Assert.Equal("a %(VARIABLE=texte)%", edit.GetStrictValue())

            edit.SetStrictValue("12.5", ValueEdit.ValueType.Number)
            Assert.Equal("12.5", edit.GetGeneratedCode())
            Assert.Equal(ValueEdit.ValueType.Number, edit.Editor)

            edit.SetStrictValue("-16776961", ValueEdit.ValueType.Color)
            Assert.Equal("System.Drawing.Color.FromArgb(-16776961)", edit.GetGeneratedCode())

            edit.SetStrictValue("True", ValueEdit.ValueType.TrueFalse)
            Assert.Equal("True", edit.GetGeneratedCode())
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
            Assert.Equal({"Me.Video1"}, tree.Nodes.Select(Function(n) CStr(n.Tag)))
            tree.Nodes.Single().Selected = True
            Assert.Equal("Me.Video1", picker.GetSelectedControl())
            Assert.False(picker.SetSelectedControl("Me.Label1"))
            Assert.Equal("", picker.GetSelectedControl())
        End Using
    End Sub

End Class

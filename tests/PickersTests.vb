Imports CyvoLio.Plugins4

Public Class PickersTests

    ''' <summary>Opens the picker, clicks the row of that name in its popup, and closes it.</summary>
    Private Shared Function Rows(picker As ComboBox) As List(Of ListViewItem)
        ' The parameter is typed ComboBox, so the popup's DropDownControl is read by reflection;
        ' the function only returns the ListView's rows as a fresh list.
        Dim list = Find(Of ListView)(DirectCast(picker.GetType().GetProperty("DropDownControl").GetValue(picker), Control), "ListView1")
        Return list.Items.Cast(Of ListViewItem).ToList()
    End Function

    ''' <summary>
    ''' Selecting the row and then raising Click on its ListView is what makes the picker accept the
    ''' row, as a mouse click would.
    ''' </summary>
    Private Shared Sub Pick(row As ListViewItem)
        row.Selected = True
        RaiseClick(row.ListView)
    End Sub

    <Fact>
    Public Sub VariablesComboBox_ListsFiltersAndReturnsThePickedName()
        Using host As New Form, picker As New VariablesComboBox With {.Tools = NewTools(), .VariablesToShow = VariablesComboBox.VariableType.ArrayOnly}
            host.Controls.Add(picker)
            host.Show()
            picker.DroppedDown = True
            ' ArrayOnly leaves just "liste", the only array variable in NewTools.
            Assert.Equal({"liste"}, Rows(picker).Select(Function(r) r.Name))
            ' The row sits in a ListView group named after the variable's group.
            Assert.Equal("Listes", Rows(picker)(0).Group.Header)
            Pick(Rows(picker)(0))
            ' Picking a row closes the popup.
            Assert.False(picker.DroppedDown)
            Assert.Equal("liste", picker.GetSelectedVariableName())

            picker.VariablesToShow = VariablesComboBox.VariableType.NotArrayOnly
            picker.CanSelectNoVariable = True
            picker.DroppedDown = True
            ' CanSelectNoVariable adds the "{Nothing_SZ}" row; OrderBy makes the check independent
            ' of the popup's own row order.
            Assert.Equal({"{Nothing_SZ}", "nombre", "texte"}, Rows(picker).Select(Function(r) r.Name).OrderBy(Function(n) n))
            Pick(Rows(picker).Single(Function(r) r.Name = "texte"))
            Assert.Equal("texte", picker.GetSelectedVariableName())
            ' The shown text adds the variable's description, "un texte", in parentheses.
            Assert.Equal("texte (un texte)", picker.Text)

            ' "liste" is an array, which NotArrayOnly hides, so setting it fails and leaves no
            ' selection.
            Assert.False(picker.SetSelectedVariableName("liste"))
            Assert.Equal("", picker.GetSelectedVariableName())
            Assert.True(picker.SetSelectedVariableName("nombre"))
            picker.DroppedDown = True
            ' Reopening the popup must show the name set in code as the selected row.
            Assert.Equal({"nombre"}, Rows(picker).Where(Function(r) r.Selected).Select(Function(r) r.Name))
        End Using
    End Sub

    <Fact>
    Public Sub WindowsComboBox_ListsTheWindowsOfATypeAndReturnsThePickedOne()
        Using host As New Form, picker As New WindowsComboBox With {.Tools = NewTools(), .CanSelectNoWindow = True}
            picker.WindowsTypesToShow.Add("System.Windows.Forms.Form")
            picker.WindowsTypesToShow.Add("CyvoLio.SZC.WPFDesigner.Page")
            ' ForbidActualWindow leaves out "Me", so only Page2 and the none row remain of the two
            ' listed types.
            picker.ForbidActualWindow = True
            host.Controls.Add(picker)
            host.Show()
            picker.ReloadWindowsList()
            picker.DroppedDown = True
            Dim tree = Find(Of CyvoLio.SZVB.TreeListView.TreeListView)(picker.DropDownControl, "TreeListView1")
            Assert.Equal({"{Nothing_SZ}", "Page2"}, tree.Nodes.Select(Function(n) CStr(n.Tag)))
            tree.Nodes.Last().Selected = True
            ' Selecting a tree node is enough to close the popup; no click is raised here.
            Assert.False(picker.DroppedDown)
            Assert.Equal("Page2", picker.GetSelectedWindow())
            Assert.Equal("Page2 (type : CyvoLio.SZC.WPFDesigner.Page)", picker.Text)
            Assert.False(picker.SetSelectedWindow("Me"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsComboBox_ListsTheSettingsAndReturnsThePickedOne()
        Using host As New Form, picker As New SettingsComboBox With {.Tools = NewTools(), .SettingsToShow = SettingsComboBox.SettingType.NotArrayOnly}
            host.Controls.Add(picker)
            host.Show()
            picker.DroppedDown = True
            Assert.Equal({"Langue"}, Rows(picker).Select(Function(r) r.Name))
            Pick(Rows(picker)(0))
            Assert.Equal("Langue", picker.GetSelectedSettingName())
            ' Historique is an array setting, hidden by NotArrayOnly, so it cannot be set.
            Assert.False(picker.SetSelectedSettingName("Historique"))

            picker.CanSelectNoSetting = True
            picker.SetSelectedSettingName("Langue")
            picker.DroppedDown = True
            Dim none = Rows(picker).Single(Function(r) r.Name = "{Nothing_SZ}")
            ' The none row's text is French, because NewTools set the culture to fr-FR.
            Assert.Equal("(Aucun paramètre)", none.Text)
            Pick(none)
            Assert.Equal("", picker.GetSelectedSettingName())

            ' The popup sorts its rows: the row chosen before is the one shown selected.
            picker.SettingsToShow = SettingsComboBox.SettingType.All
            picker.SetSelectedSettingName("Historique")
            picker.DroppedDown = True
            ' After the switch to All, the rows are rebuilt and sorted, and the one set in code
            ' must still be the selected one.
            Assert.Equal({"Historique"}, Rows(picker).Where(Function(r) r.Selected).Select(Function(r) r.Name))
        End Using
    End Sub

End Class

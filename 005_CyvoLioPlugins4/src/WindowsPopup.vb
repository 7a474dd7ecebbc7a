' Closes the hosting popup drop-down once exactly one tree item is selected, unless IsLoading is
' set while the tree is being filled.
Imports CyvoLio.SZC

Friend Class WindowsPopup

    Public Property IsLoading As Boolean

    Private Sub TreeListView1_AfterSelect(ByVal sender As Object, ByVal e As Global.CyvoLio.SZVB.TreeListView.EventArgClasses.ContainerListViewEventArgs) Handles TreeListView1.AfterSelect
        If Me.IsLoading = False Then
            If TreeListView1.SelectedItems.Count = 1 Then
                ' The parent must be a PopupDropDown, or this cast throws.
                CType(Me.Parent, CustomComboBox.PopupDropDown).Close()
            End If
        End If
    End Sub
End Class

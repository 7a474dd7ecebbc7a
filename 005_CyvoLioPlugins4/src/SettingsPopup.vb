Imports CyvoLio.SZC.ListViewStored
Imports CyvoLio.SZC.Windows_s

Friend Class SettingsPopup

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' The list's group 0, which the "none" entry joins (the variables popup has its own from its resources).
        ListView1.Groups.Add("Parametres_Projet", Global.CyvoLio.Plugins3.Custom.Custom.Parametres_Projet)

    End Sub

    ''' <summary>
    ''' Comparers are keyed by column header text, so headers must have distinct texts or one
    ''' comparer overwrites another.
    ''' </summary>
    Private listviewsorter_lv1 As New ListViewSorter

    ''' <summary>
    ''' Defaults to Yes, so a close that bypasses the click handler still commits a single selected
    ''' row.
    ''' </summary>
    Public Property DialogResult As DialogResult = DialogResult.Yes

    Private Sub SettingsPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        User32.SetWindowTheme(ListView1.Handle, "explorer", Nothing)
        User32.SendMessage(ListView1.Handle, 4150, &H10000, &H10000)

        listviewsorter_lv1.ListView = ListView1

        listviewsorter_lv1.ColumnComparerCollection(ListView1.Columns(0).Text) = New CyvoLio.SZC.ListViewStored.Collections.NameComparer
        listviewsorter_lv1.ColumnComparerCollection(ListView1.Columns(1).Text) = New CyvoLio.SZC.ListViewStored.Collections.NameComparer
        listviewsorter_lv1.ColumnComparerCollection(ListView1.Columns(2).Text) = New CyvoLio.SZC.ListViewStored.Collections.NameComparer

        listviewsorter_lv1.Sort(0)
    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' A click that selects nothing leaves the popup open.
        If ListView1.SelectedItems.Count = 1 Then
            DialogResult = System.Windows.Forms.DialogResult.Yes

            ' Parent must be a PopupDropDown, or the cast throws.
            CType(Parent, CyvoLio.SZC.CustomComboBox.PopupDropDown).Close()
        End If
    End Sub

End Class

Imports CyvoLio.SZVB.TreeListView

''' <summary>
''' Picks a control of the project's windows, like WindowsComboBox picks a window: the list shows the
''' controls whose type is in ControlsTypesToShow (all when it is empty) and gives back the full name
''' of the one picked, such as "Me.Video1".
''' </summary>
Public Class ControlsComboBox
    Inherits Global.CyvoLio.SZC.CustomComboBox.CustomComboBox

    Private ReadOnly Ctrl_Popup As New WindowsPopup
    Private _selectedControlName As String = ""

    Public Sub New()
        DropDownControl = Ctrl_Popup
        FlatStyle = FlatStyle.System
        DropSize = New Size(Width, 150)
    End Sub

    Public Property Tools As Tools
    Public Property ControlsTypesToShow As New Specialized.StringCollection
    Public Property CanSelectNoControl As Boolean

    ''' <summary>Fills the list from the project; does nothing while Tools is Nothing.</summary>
    Public Sub ReloadControlsList()
        If Tools Is Nothing Then Return
        Dim tree = Ctrl_Popup.TreeListView1
        tree.BeginUpdate()
        tree.Nodes.Clear()
        If CanSelectNoControl Then
            Dim none As New TreeListNode(RM.GetString("Aucune_Controle")) With {.Tag = "{Nothing_SZ}", .ImageIndex = -1}
            none.SubItems.Add("")
            tree.Nodes.Add(none)
        End If
        For Each control In Tools.GetCurrentProjectWindowsControls()
            If ControlsTypesToShow.Count > 0 AndAlso Not ControlsTypesToShow.Contains(control.ControlType) Then Continue For
            Dim node As New TreeListNode(control.FullName) With {.Tag = control.FullName, .Tag2 = control, .ImageIndex = 1}
            node.SubItems.Add(control.ControlType)
            tree.Nodes.Add(node)
        Next
        tree.EndUpdate()
    End Sub

    Private Sub ControlsComboBox_DropDown(sender As Object, e As EventArgs) Handles Me.DropDown
        Ctrl_Popup.IsLoading = True
        For Each node In Ctrl_Popup.TreeListView1.Nodes
            node.Selected = CStr(node.Tag) = If(_selectedControlName = "", "{Nothing_SZ}", _selectedControlName)
        Next
        Ctrl_Popup.IsLoading = False
    End Sub

    Private Sub ControlsComboBox_DropDownClosed(sender As Object, e As EventArgs) Handles Me.DropDownClosed
        If Ctrl_Popup.TreeListView1.SelectedItems.Count = 1 Then SetSelectedControl(CStr(Ctrl_Popup.TreeListView1.SelectedItems(0).Tag))
    End Sub

    ''' <summary>
    ''' Shows the control of that full name among those listed; an unknown or empty name shows
    ''' "none" and gives False.
    ''' </summary>
    Public Function SetSelectedControl(controlFullName As String) As Boolean
        Dim node = Ctrl_Popup.TreeListView1.Nodes.FirstOrDefault(Function(n) CStr(n.Tag) = controlFullName AndAlso controlFullName <> "{Nothing_SZ}")
        Items.Clear()
        If node Is Nothing Then
            Items.Add(RM.GetString("Aucune_Controle_Selectionne"))
            _selectedControlName = ""
        Else
            Items.Add(controlFullName & " (type : " & node.SubItems(0).Text & ")")
            _selectedControlName = controlFullName
        End If
        SelectedIndex = 0
        Return node IsNot Nothing
    End Function

    Public Function GetSelectedControl() As String
        Return _selectedControlName
    End Function

End Class

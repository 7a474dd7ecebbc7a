' Provides a combo box whose drop-down tree lists the current project's windows, fetched once from
' Tools and cached, filtered by control type. A "Me" window can be left out, and a "no window"
' node can be added. ReloadWindowsList must run before the popup or SetSelectedWindow is useful,
' because both only work on nodes already in the tree. Opening the drop-down reselects the stored
' name. Closing it with one selected node stores the node's name and window object and shows a
' single display entry.
Imports CyvoLio.SZVB.TreeListView
Imports CyvoLio.SZC
Imports CyvoLio.SZC.CustomComboBox

Public Class WindowsComboBox
    Inherits Global.CyvoLio.SZC.CustomComboBox.CustomComboBox

    Private _selectedWindowName As String
    ''' <summary>
    ''' Set together with _selectedWindowName, and Nothing whenever that name is empty.
    ''' </summary>
    Private _selectedWindowObject As CyvoLio.Plugins4.Windows.Core.Object
    ''' <summary>
    ''' The cache is filled only while empty, so later reloads reuse the first non-empty list from
    ''' Tools.
    ''' </summary>
    Private _windowsCollection As New List(Of CyvoLio.Plugins4.Windows.Core.Object)
    Private _tools As Tools

    'Used to filter windows
    Private _WindowsTypesToShow As Specialized.StringCollection = New Specialized.StringCollection
    Private _CanSelectNoWindow As Boolean = False
    ''' <summary>
    ''' When True, the window whose FullName is "Me" is left out of the tree.
    ''' </summary>
    Private _ForbidActualWindow As Boolean = False

    '-------------------------------------------------------------------------------------------------------

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Public Property WindowsTypesToShow() As Specialized.StringCollection
        Get
            Return _WindowsTypesToShow
        End Get
        Set(ByVal value As Specialized.StringCollection)
            _WindowsTypesToShow = value
        End Set
    End Property

    Public Property CanSelectNoWindow() As Boolean
        Get
            Return _CanSelectNoWindow
        End Get
        Set(ByVal value As Boolean)
            _CanSelectNoWindow = value
        End Set
    End Property

    Public Property ForbidActualWindow() As Boolean
        Get
            Return _ForbidActualWindow
        End Get
        Set(ByVal value As Boolean)
            _ForbidActualWindow = value
        End Set
    End Property

    Public Property Tools() As Tools
        Get
            Return _tools
        End Get
        Set(ByVal value As Tools)
            _tools = value
        End Set
    End Property

    ''' <summary>
    ''' Without Tools, nothing is rebuilt and the tree keeps its previous nodes. BeginUpdate and
    ''' EndUpdate hold off redrawing while the nodes are replaced.
    ''' </summary>
    Public Sub ReloadWindowsList()
        If Me.Tools Is Nothing = False Then
            Ctrl_Popup.TreeListView1.BeginUpdate()
            Ctrl_Popup.TreeListView1.Nodes.Clear()
            If _windowsCollection.Count = 0 Then
                _windowsCollection = Me.Tools.GetCurrentProjectWindows(True)
            End If
            If CanSelectNoWindow Then
                ' The empty sub-items give this node the same two columns as window nodes, and the
                ' sentinel Tag lets the other methods recognise it.
                Dim currentNode As New TreeListNode("{Nothing_SZ}")
                With currentNode
                    .Tag = "{Nothing_SZ}"
                    .Text = Variables.RM.GetString("Aucune_Fenetre")
                    .SubItems.Add("")
                    .SubItems.Add("")
                    .ImageIndex = -1
                    .SelectedImageIndex = -1
                End With
                Ctrl_Popup.TreeListView1.Nodes.Add(currentNode)
            End If
            Dim window As CyvoLio.Plugins4.Windows.Core.Object
            For Each window In Me._windowsCollection
                If Me.WindowsTypesToShow.Count > 0 AndAlso Not Me.WindowsTypesToShow.Contains(window.ControlType) Then
                    Continue For
                End If
                If ForbidActualWindow Then
                    If window.FullName = "Me" Then
                        Continue For
                    End If
                End If

                Dim currentNode As New TreeListNode(window.FullName)
                With currentNode
                    ' Tag holds the name used for matching and display, and Tag2 holds the window
                    ' object returned by GetSelectedWindowObject.
                    .Tag = window.FullName
                    .Tag2 = window
                    ' Sub-item 0 is the control type, which DropDownClosed and SetSelectedWindow
                    ' show as "(type : ...)".
                    .SubItems.Add(window.ControlType)
                    .SubItems.Add(window.FileName)
                    .Text = window.FullName
                    .ImageIndex = 0
                    .SelectedImageIndex = 0
                End With
                Ctrl_Popup.TreeListView1.Nodes.Add(currentNode)
            Next
            Ctrl_Popup.TreeListView1.EndUpdate()
        End If
    End Sub

    Private Sub WindowsComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown
        ' The popup's IsLoading flag stays raised while selections are changed from code, and is
        ' lowered afterwards.
        Ctrl_Popup.IsLoading = True
        For Each Win As TreeListNode In Ctrl_Popup.TreeListView1.Nodes
            Win.Selected = False
            ' Nothing = "" is True in VB, so the "no window" node is also selected before any
            ' choice is made.
            If Win.Tag = "{Nothing_SZ}" AndAlso _selectedWindowName = "" Then
                Win.Selected = True
            End If
            If Win.Tag = _selectedWindowName Then
                Win.Selected = True
            End If
        Next
        Ctrl_Popup.IsLoading = False
    End Sub

    Private Sub WindowsComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDownClosed
        ' No result flag is checked here, so any close with exactly one selected node commits that
        ' node.
        If Ctrl_Popup.TreeListView1.SelectedItems.Count = 1 Then
            Dim Win As ContainerListViewObject = Ctrl_Popup.TreeListView1.SelectedItems.Item(0)
            Me.Items.Clear()
            If Win.Tag = "{Nothing_SZ}" Then
                Me.Items.Add(Variables.RM.GetString("Aucune_Fenetre_Sélectionné"))
                _selectedWindowName = ""
                _selectedWindowObject = Nothing
            Else
                ' A window named Main whose type is Dialog shows as "Main (type : Dialog)".
                If Not Win.SubItems.Item(0).Text = "" Then
                    Me.Items.Add(Win.Tag & " (type : " & Win.SubItems.Item(0).Text & ")")
                Else
                    Me.Items.Add(Win.Tag)
                End If
                _selectedWindowName = Win.Tag
                _selectedWindowObject = Win.Tag2
            End If
            MyBase.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Only nodes already in the tree are searched, so a window that was filtered out, or a tree
    ''' not yet loaded, resets the display to "no window" and returns False. A missing Tools returns
    ''' False and leaves the display unchanged.
    ''' </summary>
    Public Function SetSelectedWindow(ByVal windowFullName As String) As Boolean
        If Not windowFullName = Nothing AndAlso Not windowFullName = "" Then
            If Me.Tools Is Nothing Then
                Return False
            End If
            Dim sameWindow As TreeListNode = Nothing
            ' The loop does not stop at a match, so if names repeat, the last matching node wins.
            For Each Win As TreeListNode In Ctrl_Popup.TreeListView1.Nodes
                If Win.Tag = windowFullName Then
                    sameWindow = Win
                End If
            Next
            If sameWindow Is Nothing = False Then
                Items.Clear()
                If Not sameWindow.SubItems.Item(0).Text = Nothing Then
                    Me.Items.Add(windowFullName & " (type : " & sameWindow.SubItems.Item(0).Text & ")")
                Else
                    Me.Items.Add(windowFullName)
                End If
                MyBase.SelectedIndex = 0
                _selectedWindowName = windowFullName
                _selectedWindowObject = sameWindow.Tag2
                Return True
            End If
        End If
        Items.Clear()
        Me.Items.Add(Variables.RM.GetString("Aucune_Fenetre_Sélectionné"))
        MyBase.SelectedIndex = 0
        _selectedWindowName = ""
        _selectedWindowObject = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Returns an empty string when "no window" is selected, and Nothing before any selection.
    ''' </summary>
    Public Function GetSelectedWindow() As String
        Return _selectedWindowName
    End Function

    Public Function GetSelectedWindowObject() As CyvoLio.Plugins4.Windows.Core.Object
        Return Me._selectedWindowObject
    End Function


    ''' <summary>
    ''' These four properties pass the base control's sizing settings straight through to MyBase.
    ''' </summary>
    Public Property ControlSize() As Size
        Get
            Return MyBase.ControlSize
        End Get
        Set(ByVal value As Size)
            MyBase.ControlSize = value
        End Set
    End Property

    Public Property DropSize() As Size
        Get
            Return MyBase.DropSize
        End Get
        Set(ByVal value As Size)
            MyBase.DropSize = value
        End Set
    End Property

    Public Property DropDownSizeMode() As SizeMode
        Get
            Return MyBase.DropDownSizeMode
        End Get
        Set(ByVal value As SizeMode)
            MyBase.DropDownSizeMode = value
        End Set
    End Property

    Public Property AllowResizeDropDown() As Boolean
        Get
            Return MyBase.AllowResizeDropDown
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowResizeDropDown = value
        End Set
    End Property

End Class

' Stand-in for the visual programming tool's tree list control (CyvoLio.SZVB.TreeListView): a
' ListView underneath shows the rows and their columns. Not the tool's own code.
Namespace CyvoLio.SZVB.TreeListView

    Namespace Enums
        Public Enum BorderStyleType
            None
            FixedSingle
            Fixed3D
        End Enum
    End Namespace

    Namespace EventArgClasses
        Public Class ContainerListViewEventArgs
            Inherits EventArgs

            Public Sub New(item As ContainerListViewObject)
                Me.Item = item
            End Sub

            Public ReadOnly Property Item As ContainerListViewObject
        End Class
    End Namespace

    Public Class ContainerColumnHeader
        Inherits ColumnHeader
    End Class

    ''' <summary>A cell of a row beside its first column.</summary>
    Public Class ContainerSubListViewItem
        Public Property Text As String
    End Class

    Public Class ContainerSubListViewItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of ContainerSubListViewItem)

        Public Overloads Function Add(text As String) As ContainerSubListViewItem
            Dim subItem As New ContainerSubListViewItem With {.Text = text}
            Add(subItem)
            Return subItem
        End Function
    End Class

    ''' <summary>A row: its text, its other cells and two tags.</summary>
    Public Class ContainerListViewObject
        Friend ListItem As ListViewItem
        Private _selected As Boolean

        Public Property Text As String
        Public Property Tag As Object
        Public Property Tag2 As Object
        Public Property ImageIndex As Integer
        Public Property SelectedImageIndex As Integer
        Public ReadOnly Property SubItems As New ContainerSubListViewItemCollection

        Public Property Selected As Boolean
            Get
                Return If(ListItem Is Nothing, _selected, ListItem.Selected)
            End Get
            Set(value As Boolean)
                _selected = value
                If ListItem IsNot Nothing Then ListItem.Selected = value
            End Set
        End Property
    End Class

    Public Class TreeListNode
        Inherits ContainerListViewObject

        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class TreeListNodeCollection
        Implements IEnumerable(Of TreeListNode)

        Private ReadOnly _owner As TreeListView
        Private ReadOnly _nodes As New List(Of TreeListNode)

        Friend Sub New(owner As TreeListView)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _nodes.Count
            End Get
        End Property

        Public Sub Add(node As TreeListNode)
            Dim item As New ListViewItem(node.Text, node.ImageIndex) With {.Tag = node}
            For Each cell In node.SubItems
                item.SubItems.Add(cell.Text)
            Next
            node.ListItem = item
            _nodes.Add(node)
            _owner.List.Items.Add(item)
            item.Selected = node.Selected
        End Sub

        Public Sub Clear()
            For Each node In _nodes
                node.ListItem = Nothing
            Next
            _nodes.Clear()
            _owner.List.Items.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of TreeListNode) Implements IEnumerable(Of TreeListNode).GetEnumerator
            Return _nodes.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Rows with columns; raises AfterSelect when a row gets selected.</summary>
    Public Class TreeListView
        Inherits UserControl

        Friend ReadOnly List As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}

        Public Event AfterSelect(sender As Object, e As EventArgClasses.ContainerListViewEventArgs)

        Public Sub New()
            Nodes = New TreeListNodeCollection(Me)
            Controls.Add(List)
            AddHandler List.ItemSelectionChanged, AddressOf List_ItemSelectionChanged
        End Sub

        Public ReadOnly Property Nodes As TreeListNodeCollection
        Public Property AllowHiddenColumns As Boolean
        Public Property DefaultFolderImages As Boolean
        Public Property DefaultSelectedImageIndex As Integer
        Public Property PathSeparator As String

        Public ReadOnly Property Columns As ListView.ColumnHeaderCollection
            Get
                Return List.Columns
            End Get
        End Property

        Public Property ImageList As ImageList
            Get
                Return List.SmallImageList
            End Get
            Set(value As ImageList)
                List.SmallImageList = value
            End Set
        End Property

        Public Shadows Property BorderStyle As Enums.BorderStyleType
            Get
                Return CType(List.BorderStyle, Enums.BorderStyleType)
            End Get
            Set(value As Enums.BorderStyleType)
                List.BorderStyle = CType(value, BorderStyle)
            End Set
        End Property

        Public ReadOnly Property SelectedItems As List(Of ContainerListViewObject)
            Get
                Return (From item As ListViewItem In List.SelectedItems Select CType(item.Tag, ContainerListViewObject)).ToList()
            End Get
        End Property

        Public Sub BeginUpdate()
            List.BeginUpdate()
        End Sub

        Public Sub EndUpdate()
            List.EndUpdate()
        End Sub

        Private Sub List_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs)
            If e.IsSelected Then RaiseEvent AfterSelect(Me, New EventArgClasses.ContainerListViewEventArgs(CType(e.Item.Tag, ContainerListViewObject)))
        End Sub
    End Class

End Namespace

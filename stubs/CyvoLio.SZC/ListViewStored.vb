' Stand-in for the maker's CyvoLio.SZC.ListViewStored: sorts a ListView by a column with the
' comparer registered under that column's header text. Not the maker's code.
Namespace CyvoLio.SZC.ListViewStored

    Public Class ListViewSorter
        Public Property ListView As ListView

        ''' <summary>Comparers of cell texts, keyed by column header text.</summary>
        Public ReadOnly Property ColumnComparerCollection As New Dictionary(Of String, IComparer)

        Public Sub Sort(column As Integer)
            Dim comparer = ColumnComparerCollection(ListView.Columns(column).Text)
            ListView.ListViewItemSorter = New ItemComparer(column, comparer)
            ListView.Sort()
        End Sub

        Private Class ItemComparer
            Implements IComparer

            Private ReadOnly _column As Integer
            Private ReadOnly _comparer As IComparer

            Public Sub New(column As Integer, comparer As IComparer)
                _column = column
                _comparer = comparer
            End Sub

            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
                Return _comparer.Compare(CellText(x), CellText(y))
            End Function

            Private Function CellText(item As Object) As String
                Dim cells = CType(item, ListViewItem).SubItems
                Return If(_column < cells.Count, cells(_column).Text, "")
            End Function
        End Class
    End Class

    Namespace Collections
        ''' <summary>Orders names alphabetically, ignoring case.</summary>
        Public Class NameComparer
            Implements IComparer

            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
                Return String.Compare(CStr(x), CStr(y), StringComparison.CurrentCultureIgnoreCase)
            End Function
        End Class
    End Namespace

End Namespace

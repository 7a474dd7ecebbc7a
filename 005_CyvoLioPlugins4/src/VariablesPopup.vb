Imports CyvoLio.SZC.Windows_s
Imports CyvoLio.SZC.ListViewStored
Imports CyvoLio.SZC.CustomComboBox

Friend Class VariablesPopup

    Private listviewsorter_lv1 As New ListViewSorter
    ''' <summary>
    ''' Starts as Yes; only the manager button sets No, and only for the duration of its Close call.
    ''' </summary>
    Public Property DialogResult() As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Yes
    Private Sub VariablesPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Modification parametre systeme
        User32.SetWindowTheme(Me.ListView1.Handle, "explorer", Nothing)
        'Activation du double buffering
        User32.SendMessage(Me.ListView1.Handle, 4150, 65536, 65536)

        ''Initialisation de listviewsorter_lv1
        ''Rattachement du contrôle ListView à trier
        listviewsorter_lv1.ListView = Me.ListView1

        'Créer un type de comparer pour chaque colonne.

        listviewsorter_lv1.ColumnComparerCollection.Item(Me.ListView1.Columns.Item(0).Text) = New SZC.ListViewStored.Collections.NameComparer 'Noms
        ' Comparers are keyed by column header text, so the keys follow whatever header text the
        ' resources set.
        listviewsorter_lv1.ColumnComparerCollection.Item(Me.ListView1.Columns.Item(1).Text) = New SZC.ListViewStored.Collections.NameComparer 'Type
        listviewsorter_lv1.ColumnComparerCollection.Item(Me.ListView1.Columns.Item(2).Text) = New SZC.ListViewStored.Collections.NameComparer 'Valeur

        'Trier la colonne de base
        '** !! APRÈS avoir attribué un type de comparer à la colonne !!
        'Ceci est important, si vous trier avant d'attribuer un type, une sous-routine
        'va aller chercher le type de comparer, ne va pas le trouver, et va sortir une erreur!
        listviewsorter_lv1.Sort(0)
    End Sub

    ''' <summary>
    ''' A click that leaves exactly one item selected accepts it and closes the drop-down.
    ''' </summary>
    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        If Me.ListView1.SelectedItems.Count = 1 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            ' Throws InvalidCastException if the popup is not hosted in a PopupDropDown.
            DirectCast(Me.Parent, PopupDropDown).Close()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' No is set before Close and restored to Yes right after, so every other way of closing
        ' reads as Yes.
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        DirectCast(Me.Parent, PopupDropDown).Close()
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

End Class

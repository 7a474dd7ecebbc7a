Imports CyvoLio.Plugins4

''' <summary>
''' Canvas view of the step: TextBox1 shows the table (Param2), ComboBox1 the result variable
''' (Param1).
''' </summary>
Public Class Supprimer_Table_PostgreSQL_Designer

    ''' <summary>
    ''' The action raises this when one of its properties changes. Only the control bound to that
    ''' property is refreshed.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        If propertyName = "Param1" Then ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).Param1
        If propertyName = "Param2" Then TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).Param2
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' RM is shared, so it is reloaded here with this action's resources before the labels read
        ' it.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Table_PostgreSQL", GetType(Supprimer_Table_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ' The list is filled first so that the saved Param1 exists as an item that SelectedItem
        ' can match.
        FillVariables()
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).Param2

        ' Subscribes to the action's changes. The Unloaded handler removes this same delegate.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Without this, the action would keep a reference to a designer that is no longer shown.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>A blank entry for "no variable", then the non-array variables.</summary>
    Private Sub FillVariables()
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each var In CType(Me.ModelItem.GetCurrentValue, Supprimer_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Not var.Array Then ComboBox1.Items.Add(var.Name)
        Next
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt on each opening to take in variables created since the last fill.
        ' The current text is kept first and reselected afterwards, because Clear drops the
        ' selection.
        Dim previous As String = ComboBox1.Text
        FillVariables()
        ComboBox1.SelectedItem = previous
    End Sub

End Class

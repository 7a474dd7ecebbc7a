Imports CyvoLio.Plugins4

''' <summary>
''' Canvas view of the step: TextBox1 and TextBox2 show the current and new names (Param2,
''' Param3), ComboBox1 the result variable (Param1).
''' </summary>
Public Class Renommer_Table_PostgreSQL_Designer

    ''' <summary>
    ''' Keeps the canvas in step when a Param of the action changes elsewhere: Param1 goes to the
    ''' combo, Param2 and Param3 to the two text boxes.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        If propertyName = "Param1" Then ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Param1
        If propertyName = "Param2" Then TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Param2
        If propertyName = "Param3" Then TextBox2.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Param3
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Renommer_Table_PostgreSQL", GetType(Renommer_Table_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        Label3.Content = RM.GetString("Designer_Text3")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ' The list is filled before SelectedItem is set, so the stored variable name is already
        ' among the items when it is selected.
        FillVariables()
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Param2
        TextBox2.Text = CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Param3

        ' The handler is added on each load and removed on each unload, so only one subscription
        ' exists at a time.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>A blank entry for "no variable", then the non-array variables.</summary>
    Private Sub FillVariables()
        ' The blank first item lets the selection mean "no variable".
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each var In CType(Me.ModelItem.GetCurrentValue, Renommer_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            ' Array variables are left out.
            If Not var.Array Then ComboBox1.Items.Add(var.Name)
        Next
    End Sub

    ''' <summary>
    ''' Refills on each opening so variables added since load appear; Clear drops the selection, so
    ''' the earlier text is selected again afterwards.
    ''' </summary>
    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        Dim previous As String = ComboBox1.Text
        FillVariables()
        ComboBox1.SelectedItem = previous
    End Sub

End Class

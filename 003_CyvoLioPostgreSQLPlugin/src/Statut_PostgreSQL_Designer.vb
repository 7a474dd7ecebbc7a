' Workflow designer for the connection-status action that shows its Param1 in ComboBox1, listing
' only non-array project variables. It stays in step with the action through the ActionChanged
' event, subscribed on Loaded and removed on Unloaded.
Imports System.Windows
Imports CyvoLio.Plugins4

Partial Public Class Statut_PostgreSQL_Designer

    ''' <summary>
    ''' Changes to other properties are ignored; only Param1 is mirrored into the box text.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        ' Call when a property of the action is modified
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Statut_PostgreSQL).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Statut_PostgreSQL", GetType(Statut_PostgreSQL).Assembly)
        'Localisation
        Label2.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        'Remplissage de la comboBox
        ComboBox1.Items.Clear()
        For Each Var In CType(Me.ModelItem.GetCurrentValue, Statut_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If Var.Array = False Then
                ComboBox1.Items.Add(Var.Name)
            End If
        Next
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Statut_PostgreSQL).Param1
        'Ajout de la liaison de l'evenement de l'action
        AddHandler CType(Me.ModelItem.GetCurrentValue, Statut_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' This removes the subscription made at load, so the action no longer calls back into a
        ' designer that has left the view.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Statut_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt on every opening so newly added variables appear, and the current
        ' text is saved first because clearing the items drops the selection.
        Dim Memory As String = ComboBox1.Text
        'Remplissage de la comboBox
        ComboBox1.Items.Clear()
        For Each Var In CType(Me.ModelItem.GetCurrentValue, Statut_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If Var.Array = False Then
                ComboBox1.Items.Add(Var.Name)
            End If
        Next
        ComboBox1.SelectedItem = Memory
    End Sub

End Class

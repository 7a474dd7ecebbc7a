' WPF designer for the create-table action that shows and refreshes the action's Param2 and
' Param1. On load it fills labels from resources, lists the project's non-array variables in
' ComboBox1 and subscribes to the action's ActionChanged event. Edits made through the action's
' form then reach the ComboBox and TextBox through ActionChanged. Unload removes that
' subscription, and opening the dropdown rebuilds the list.
Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports CyvoLio.Plugins4

Public Class Creer_Table_PostgreSQL_Designer

    ''' <summary>
    ''' Runs through the handler added on load; only the Param2 and Param1 names are mirrored, and
    ''' any other property name is ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        If propertyName = "Param2" Then
            ComboBox1.Text = CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).Param2
        End If
        If propertyName = "Param1" Then
            TextBox1.Text = CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Spécifie la culture par défaut :
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Charge la ResourceManager pour obtenir des traductions :
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Table_PostgreSQL", GetType(Creer_Table_PostgreSQL).Assembly)

        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.Label2.Content = RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")
        'Actualisation de la liste de variables possibles
        ComboBox1.Items.Clear()
        ' The empty first entry allows choosing no variable; with an empty Param2, GetVBCode emits
        ' a bare call instead of an assignment.
        ComboBox1.Items.Add("")
        For Each variable In CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).Tools.GetCurrentProjectVariableList()
            ' Array variables are skipped, so only plain variables are offered to receive the
            ' call's result.
            If variable.Array = False Then
                ComboBox1.Items.Add(variable.Name)
            End If
        Next
        'Actualisation de la sélection
        ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).Param2
        TextBox1.Text = CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).Param1
        'Ajoute une gestion d'evenement pour actualiser automatiquement les valeurs
        AddHandler CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Detaching here keeps the action from calling into a designer that is no longer shown.
        RemoveHandler CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        'Actualisation de la liste de variables possibles
        Dim item As String = ComboBox1.Text
        ' The text is saved above because clearing the items drops the selection; it is reapplied
        ' after the rebuild.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each variable In CType(ModelItem.GetCurrentValue(), Creer_Table_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If variable.Array = False Then
                ComboBox1.Items.Add(variable.Name)
            End If
        Next
        'Actualisation de la sélection
        ComboBox1.SelectedItem = item
    End Sub

End Class

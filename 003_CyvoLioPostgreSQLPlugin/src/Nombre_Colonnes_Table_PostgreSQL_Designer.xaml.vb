' Shows the action on the workflow canvas, with ComboBox1 showing the target variable (Param1) and
' TextBox1 showing the argument (Param2). On Loaded it fills the labels and the list of non-array
' project variables, then subscribes to the action's ActionChanged so later edits of either
' parameter refresh the controls. Unloaded removes that subscription.
Imports CyvoLio.Plugins4

Public Class Nombre_Colonnes_Table_PostgreSQL_Designer

    Inherits System.Activities.Presentation.ActivityDesigner

#Region "Designer de l'action dans le workFlow"

    ''' <summary>
    ''' Only Param1 and Param2 update controls; changes to any other property name are ignored.
    ''' </summary>
    Private Sub ActionChanged(Sender As Object, propertyName As String, e As EventArgs)

        If propertyName = "Param1" Then
            ' The name is set through Text rather than SelectedItem, so it still shows when it is
            ' not in the list.
            ComboBox1.Text = DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then
            TextBox1.Text = DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).Param2
        End If

    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Les ressources de langage.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Colonnes_Table_PostgreSQL", GetType(Nombre_Colonnes_Table_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        For Each Item In DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            ' Array variables are left out, because the target receives a single count.
            If Item.Array = False Then ComboBox1.Items.Add(Item.Name)
        Next

        'Affichage des donnees.
        ComboBox1.SelectedItem = DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).Param1
        TextBox1.Text = DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).Param2

        'On ajoute un eventHandler de l'assembly qui detecte le changement de la valeur d'une propriete.
        AddHandler DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Without this, the action keeps a reference to the unloaded designer and would still call
        ' ActionChanged on it.
        RemoveHandler DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim temp As String
        ' The current text is saved first because Items.Clear drops the selection. It is restored
        ' after the list is rebuilt from the current project variables.
        temp = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each Item In DirectCast(ModelItem.GetCurrentValue, Nombre_Colonnes_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Item.Array = False Then ComboBox1.Items.Add(Item.Name)
        Next
        ComboBox1.SelectedItem = temp
    End Sub

#End Region

End Class

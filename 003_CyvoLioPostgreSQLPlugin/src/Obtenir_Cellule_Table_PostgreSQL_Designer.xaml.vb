' Shows the action on the workflow canvas as two labelled fields: a combo box of the project's
' non-array variables for Param1 and a text box for Param2. Loaded fills both fields from the
' action and subscribes to its ActionChanged event, so edits made elsewhere update the fields.
' Unloaded removes that same handler, so a designer stays subscribed only while it is displayed.
Imports CyvoLio.SZVB.Projet
Imports System.Resources
Imports System.Threading
Imports CyvoLio.Plugins4
Public Class Obtenir_Cellule_Table_PostgreSQL_Designer

    ''' <summary>
    ''' Only Param1 and Param2 are mirrored; changes to any other property leave the fields as they
    ''' are.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then
            TextBox1.Text = CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Obtenir_Cellule_Table_PostgreSQL", GetType(Obtenir_Cellule_Table_PostgreSQL).Assembly)
        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ComboBox1.Items.Clear()
        ' Array variables are skipped, so only scalar variables are offered as the assignment
        ' target.
        For Each var As Variable In CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Not var.Array Then
                ComboBox1.Items.Add(var.Name)
            End If
        Next
        ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).Param1
        TextBox1.Text = CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).Param2
        AddHandler CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The typed text is saved first because clearing Items can reset what the combo box
        ' displays; the list is rebuilt on every opening to pick up variables added since loading.
        Dim selItem As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each var As Variable In CType(ModelItem.GetCurrentValue, Obtenir_Cellule_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Not var.Array Then
                ComboBox1.Items.Add(var.Name)
            End If
        Next
        ComboBox1.SelectedItem = selItem
    End Sub

End Class

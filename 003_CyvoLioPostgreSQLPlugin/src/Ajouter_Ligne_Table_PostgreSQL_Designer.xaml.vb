' Shows and edits two settings of an Ajouter_Ligne_Table_PostgreSQL activity on its designer
' surface: Param1 in TextBox1, and Param2 in ComboBox1, which lists the current project's
' non-array variables. On load it localizes the labels, fills the combo box, copies both
' parameters in and subscribes to the model's ActionChanged event so later edits made elsewhere
' reach the controls. Unload removes that subscription. Opening the drop-down rebuilds the list
' while keeping the current choice.
Imports CyvoLio.SZVB.Projet
Imports System.Windows
Imports System.Resources
Imports CyvoLio.Plugins4
Imports System.Windows.Forms

Public Class Ajouter_Ligne_Table_PostgreSQL_Designer


    ''' <summary>
    ''' Only the property that was changed is copied from the model into its control. Any property
    ''' name other than Param1 or Param2 is ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As System.EventArgs)
        If propertyName = "Param2" Then Me.ComboBox1.Text = CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).Param2
        If propertyName = "Param1" Then Me.TextBox1.Text = CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).Param1
    End Sub
    Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The UI culture is set before the ResourceManager is built, so the GetString calls below
        ' return text for that culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Ligne_Table_PostgreSQL", GetType(Ajouter_Ligne_Table_PostgreSQL).Assembly)
        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.Label2.Content = RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()
        ' The blank first entry lets the user pick no variable at all.
        Me.ComboBox1.Items.Add("")
        For Each s As Variable In CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If s.Array = False Then
                Me.ComboBox1.Items.Add(s.Name)
            End If
        Next
        Me.ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).Param2
        Me.TextBox1.Text = CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).Param1

        ' This subscription is paired with the RemoveHandler in Unloaded, which stops the model
        ' from calling into a designer that is no longer shown.
        AddHandler CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The text is saved first because Items.Clear drops the current selection. Rebuilding on
        ' every open makes variables added since load appear in the list.
        Dim CurrentText As String = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.Add("")
        For Each s As Variable In CType(ModelItem.GetCurrentValue(), Ajouter_Ligne_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If s.Array = False Then
                Me.ComboBox1.Items.Add(s.Name)
            End If
        Next
        ' The saved name is selected again only if it is still among the rebuilt items.
        Me.ComboBox1.SelectedItem = CurrentText
    End Sub

End Class

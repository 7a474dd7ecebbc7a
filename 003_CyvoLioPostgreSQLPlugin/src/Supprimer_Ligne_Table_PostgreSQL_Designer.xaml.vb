' Keeps the designer's controls in step with the action's three parameters: ComboBox1 for Param1,
' TextBox1 for Param2 and TextBox2 for Param3. Loaded localizes the labels, fills the combo with
' the project's non-array variables and subscribes to the action's ActionChanged event; Unloaded
' removes that subscription. Between the two, ActionChanged copies each changed parameter into its
' control.
Imports System.Activities.Presentation.PropertyEditing
Imports CyvoLio.Plugins4

Public Class Supprimer_Ligne_Table_PostgreSQL_Designer


    ''' <summary>
    ''' Handles the action's ActionChanged event; property names other than the three parameters are
    ''' ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Param1
        If propertyName = "Param2" Then TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Param2
        If propertyName = "Param3" Then TextBox2.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Param3
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Ligne_Table_PostgreSQL", GetType(Supprimer_Ligne_Table_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        Label3.Content = RM.GetString("Designer_Text3")

        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ComboBox1.Items.Clear()
        ' The leading blank entry lets the combo show no variable when Param1 is empty.
        ComboBox1.Items.Add("")
        For Each _Var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If _Var.Array = False Then
                ComboBox1.Items.Add(_Var.Name)
            End If
        Next


        ' If Param1 is not among the listed items, nothing is selected.
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Param2
        TextBox2.Text = CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Param3


        AddHandler CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Without this, the action would keep a reference to this designer and keep calling it
        ' after it leaves the view.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>
    ''' Rebuilds the list each time it opens, so variables added since load appear; the previous
    ''' text is reselected afterwards, and the selection clears if that variable no longer exists.
    ''' </summary>
    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim _Current As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each _Var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Supprimer_Ligne_Table_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If _Var.Array = False Then
                ComboBox1.Items.Add(_Var.Name)
            End If
        Next


        ComboBox1.SelectedItem = _Current
    End Sub
End Class

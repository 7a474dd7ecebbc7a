' Provides the WPF designer view for the add-column action. When it loads, it fills its labels
' from the same resource set, lists the project's non-array variables in ComboBox1, and shows
' Param1 and Param2. It then subscribes to the action's ActionChanged event so that later edits of
' those two parameters refresh the controls, and it removes that handler on unload. The variable
' list is rebuilt each time the dropdown opens.
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Activities.Presentation

Public Class Ajouter_Colonne_PostgreSQL_Designer

    ''' <summary>
    ''' Only Param1 and Param2 are mirrored here. Changes to other property names are ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, E As System.EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Colonne_PostgreSQL", GetType(Ajouter_Colonne_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")

        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        ' The leading empty entry gives a choice that matches an empty Param1.
        ComboBox1.Items.Add("")
        For Each var In CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).Tools.GetCurrentProjectVariableList
            ' Array variables are excluded, so only plain variables are offered.
            If Not var.Array Then
                ComboBox1.Items.Add(var.Name)
            End If
        Next
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).Param2


        ' This subscription pairs with the RemoveHandler in Unloaded, so the action does not keep
        ' calling a designer that is no longer shown.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' Clearing the items drops the current selection, so the text is saved first and restored
        ' after the rebuild. The rebuild lets variables added since load appear in the list.
        Dim PreviousText As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each var In CType(Me.ModelItem.GetCurrentValue, Ajouter_Colonne_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Not var.Array Then
                ComboBox1.Items.Add(var.Name)
            End If
        Next
        ComboBox1.SelectedItem = PreviousText
    End Sub
End Class

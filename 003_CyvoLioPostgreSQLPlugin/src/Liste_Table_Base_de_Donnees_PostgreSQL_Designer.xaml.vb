' Keeps a workflow designer view in step with a Liste_Table_Base_de_Donnees_PostgreSQL action. On
' load it fills the labels from localized resources, lists the project's array variables in the
' combo box and shows Param1 and Param2. It then subscribes to the action's ActionChanged event so
' later changes to either parameter refresh the controls, and unloading removes that handler.
' Opening the drop-down rebuilds the variable list while keeping the current text.
Imports System.Activities.Presentation.Metadata
Imports System.ComponentModel
Imports System.Resources
Imports System.Threading
Imports System.Windows
Imports CyvoLio.Plugins4

Public Class Liste_Table_Base_de_Donnees_PostgreSQL_Designer

    'If something is happening with the action
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)

        'If the parameter Param1 is changed, update the UI
        If propertyName = "Param1" Then

            ' Setting Text rather than SelectedItem shows the name even when it is not among the
            ' listed array variables.
            Me.ComboBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).Param1

        End If

        'If the parameter Param2 is changed, update the UI
        If propertyName = "Param2" Then

            Me.TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).Param2

        End If

    End Sub

    'When the designer is loaded
    Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        'Change the thread currentculture
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' The UI culture is set before the resource manager reads any strings, so the labels come
        ' out in the current language.
        RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Table_Base_de_Donnees_PostgreSQL", GetType(Liste_Table_Base_de_Donnees_PostgreSQL).Assembly)

        'Load UI information for the display
        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.Label2.Content = RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()

        For Each variable As SZVB.Projet.Variable In DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList()
            ' Only variables flagged as Array are offered as targets.
            If variable.Array Then
                Me.ComboBox1.Items.Add(variable.Name)
            End If
        Next

        ' The selection takes effect only when Param1 matches one of the names just added.
        Me.ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).Param1

        Me.TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).Param2

        'Attach an event to the ActionChanged event
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ' This pairs with the AddHandler call on load, so a closed designer stops receiving the
        ' action's changes.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    'When the user open the drop down list
    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened

        ' The text is saved first because clearing Items drops the selection. It is restored after
        ' the rebuild, so variables added since load appear without losing the current choice.
        Dim SelectedItem As String = Me.ComboBox1.Text

        Me.ComboBox1.Items.Clear()

        For Each variable As SZVB.Projet.Variable In DirectCast(Me.ModelItem.GetCurrentValue(), Liste_Table_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If variable.Array Then
                Me.ComboBox1.Items.Add(variable.Name)
            End If
        Next

        Me.ComboBox1.SelectedItem = SelectedItem

    End Sub

End Class

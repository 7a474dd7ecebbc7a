' A WPF activity designer for the row-count action that shows Param1 in a combo box and Param2 in
' a text box. On Loaded it sets the localized labels, lists the project's non-array variables and
' subscribes to the action's ActionChanged event. It unsubscribes on Unloaded. While subscribed, a
' change to either parameter updates the matching control.
Imports System.Activities
Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports CyvoLio.Plugins4
Partial Public Class Nombre_Elements_Table_PostgreSQL_Designer
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only Param1 and Param2 are mirrored. Changes to any other property name are ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Nombre_Elements_Table_PostgreSQL", GetType(Nombre_Elements_Table_PostgreSQL).Assembly)
        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")

        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        'Affichage des paramètres
        ComboBox1.Items.Clear()
        For Each var In CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            ' Only non-array variables are offered as targets.
            If var.Array = False Then
                ComboBox1.Items.Add(var.Name)
            End If
        Next

        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).Param2

        ' This handler is added on every load and removed in Unloaded, so repeated load and unload
        ' cycles do not stack handlers.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt each time it opens so that variables added since loading, such as
        ' one declared by ResolveError, appear. The typed text is then reselected.
        Dim PreviousText As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each var In CType(Me.ModelItem.GetCurrentValue, Nombre_Elements_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If var.Array = False Then
                ComboBox1.Items.Add(var.Name)
            End If
        Next
        ComboBox1.SelectedItem = PreviousText
    End Sub
End Class

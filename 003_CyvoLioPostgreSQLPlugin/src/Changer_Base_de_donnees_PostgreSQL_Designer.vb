' Shows the action on the workflow canvas, with a variable combo box and an argument text box
' mirroring Param1 and Param2. Loaded localizes and fills the controls, then subscribes to the
' action's ActionChanged so that edits made elsewhere update the display. Unloaded removes that
' same handler.
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Windows

Public Class Changer_Base_de_Donnees_PostgreSQL_Designer

    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        ' Only changes to Param1 and Param2 are mirrored; all other property names are ignored.
        If propertyName = "Param1" Then ComboBox1.Text = CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).Param1
        If propertyName = "Param2" Then TextBox1.Text = CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).Param2
    End Sub
    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As RoutedEventArgs) Handles MyBase.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Changer_Base_de_Donnees_PostgreSQL", GetType(Changer_Base_de_Donnees_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        ' A blank first entry lets the user choose no variable. Array variables are left out of
        ' the list.
        ComboBox1.Items.Add("")
        For Each var In CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If Not var.Array Then ComboBox1.Items.Add(var.Name)
        Next

        ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).Param1
        TextBox1.Text = CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).Param2

        AddHandler CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As System.Object, e As RoutedEventArgs) Handles MyBase.Unloaded
        ' Removing the handler stops the action's event from keeping this designer alive after it
        ' leaves the canvas.
        RemoveHandler CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub
    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt each time it opens, so variables added since load appear, such as
        ' one declared by ResolveError. The previous text is then selected again.
        Dim PreviousText As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each var In CType(ModelItem.GetCurrentValue(), Changer_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If Not var.Array Then ComboBox1.Items.Add(var.Name)
        Next
        ComboBox1.SelectedItem = PreviousText
    End Sub
End Class

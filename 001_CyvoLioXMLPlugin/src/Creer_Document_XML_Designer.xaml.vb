Imports System.ComponentModel.Design
Imports System.Activities.Presentation
Imports System.Threading
Imports CyvoLio.SZVB.Define
Imports CyvoLio.Plugins4
Imports System.Resources

Partial Public Class Creer_Document_XML_Designer
    ''' <summary>
    ''' This event occurs when action param changed
    ''' </summary>
    ''' <param name="sender">Object which send this event</param>
    ''' <param name="propertyName">Param name changed</param>
    ''' <param name="e">Event arg</param>
    ''' <remarks></remarks>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)

        'Param1 changed
        If propertyName = "Param1" Then ComboBox1.Text = CType(ModelItem.GetCurrentValue(), Creer_Document_XML).Param1

    End Sub

    ''' <summary>
    ''' Initialize activity when load
    ''' </summary>
    ''' <param name="sender">Object which send this event</param>
    ''' <param name="e">Event arg</param>
    ''' <remarks></remarks>
    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'set the language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Initialize Resource Manager
        Variables.RM = New ResourceManager("CyvoLio.XMLPlugin.Creer_Document_XML", GetType(Creer_Document_XML).Assembly)

        'Fill labels with some datas
        Label2.Content = Variables.RM.GetString("Designer_Text")
        ' TextBlock1 has a transparent foreground in the XAML, so this text is not visible.
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        'Fill Combobox1 with variables list
        ComboBox1.Items.Clear()
        ' Array variables are left out, since the new document is assigned to a single variable.
        For Each ComboBoxVar In CType(ModelItem.GetCurrentValue(), Creer_Document_XML).Tools.GetCurrentProjectVariableList
            If ComboBoxVar.Array = False Then
                ComboBox1.Items.Add(ComboBoxVar.Name)
            End If
        Next

        ' Select Param1
        ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue(), Creer_Document_XML).Param1

        'Add handle to update data
        ' Keeps the combobox in step when Param1 is changed elsewhere, for example from the
        ' settings dialog.
        AddHandler CType(ModelItem.GetCurrentValue, Creer_Document_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(ModelItem.GetCurrentValue, Creer_Document_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>
    ''' This Sub occurs when the combobox drop down list are is opened
    ''' </summary>
    ''' <param name="sender">Object sender that send this event</param>
    ''' <param name="e">EventArg</param>
    ''' <remarks></remarks>
    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened

        'Save Combobox1 actual slected item
        Dim Itemtemp = ComboBox1.Text

        'Fill Combobox1 with variables list
        ComboBox1.Items.Clear()
        ' Rebuilt on every opening because variables may have been added since load, for example
        ' by ResolveError. The text is saved first because clearing the items drops the selection.
        For Each ComboBoxVar In CType(ModelItem.GetCurrentValue, Creer_Document_XML).Tools.GetCurrentProjectVariableList
            If ComboBoxVar.Array = False Then
                ComboBox1.Items.Add(ComboBoxVar.Name)
            End If
        Next

        'Re-select combobox item selected
        ComboBox1.SelectedItem = Itemtemp
    End Sub
End Class

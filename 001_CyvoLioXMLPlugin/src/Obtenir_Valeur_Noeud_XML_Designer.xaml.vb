Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports System.Windows
Imports CyvoLio.Plugins4
Imports System.Threading
Partial Public Class Obtenir_Valeur_Noeud_XML_Designer

    ''' <summary>
    ''' Only builds the XAML-declared controls; everything that reads the activity through ModelItem
    ''' waits for the Loaded handler.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the combo text in step when the action's Param1 (node, ComboBox0) or Param2 (target,
    ''' ComboBox1) changes.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        ' Each property name is tested on its own, and any other name leaves both combos as they
        ' are; the new value is read from the current activity instance, not from the event
        ' arguments.
        If propertyName = "Param1" Then
            ComboBox0.Text = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Param1
        End If
        If propertyName = "Param2" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The UI culture is set before the ResourceManager is created and queried, so the
        ' GetString calls below return the label texts for the plugin's current culture.
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Valeur_Noeud_XML", GetType(Obtenir_Valeur_Noeud_XML).Assembly)

        Label2.Content = RM.GetString("Designer_Text")
        Label3.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        ComboBox0.Items.Clear()
        ' Only non-array variables are listed in both combos.
        For Each var In CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Tools.GetCurrentProjectVariableList
            If Not var.Array Then
                ComboBox1.Items.Add(var.Name)
                ComboBox0.Items.Add(var.Name)
            End If
        Next
        ' Selection is set only after the lists are filled; if Param1 or Param2 names no listed
        ' variable, that combo is left with nothing selected.
        ComboBox0.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Param1
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Param2
        ' The handler is added on every Loaded and removed on every Unloaded, so a designer that
        ' is reloaded holds one subscription, not several.
        AddHandler CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ' AddressOf ActionChanged yields a delegate equal to the one added in Loaded, because
        ' delegate equality compares the target and the method.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt on each opening so variables added to the project since load appear;
        ' the current text is kept first because Clear drops the selection, then reselected by
        ' name.
        Dim Selected As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each var In CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Tools.GetCurrentProjectVariableList
            If Not var.Array Then ComboBox1.Items.Add(var.Name)
        Next
        ComboBox1.SelectedItem = Selected
    End Sub
    ''' <summary>
    ''' Same rebuild as ComboBox1's, for the node combo; a remembered text that no longer matches a
    ''' variable leaves nothing selected.
    ''' </summary>
    Private Sub ComboBox0_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox0.DropDownOpened
        Dim Selected As String = ComboBox0.Text
        ComboBox0.Items.Clear()
        For Each var In CType(Me.ModelItem.GetCurrentValue(), Obtenir_Valeur_Noeud_XML).Tools.GetCurrentProjectVariableList
            If Not var.Array Then ComboBox0.Items.Add(var.Name)
        Next
        ComboBox0.SelectedItem = Selected
    End Sub

End Class

' A workflow designer surface for the action that shows its two variable names in two combo boxes.
' ComboBox0 lists the non-array project variables and shows Param1; ComboBox1 lists the array
' variables and shows Param2. On Loaded it subscribes to the action's ActionChanged so edits made
' elsewhere appear here, and on Unloaded it unsubscribes. Each dropdown rebuilds its list when
' opened, so variables added after loading also appear.
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

Public Class Obtenir_Liste_Noeuds_XML_Designer


    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As System.EventArgs)
        If propertyName = "Param1" Then
            ' Text is set instead of SelectedItem, so a name that is not in the list is still
            ' displayed.
            ComboBox0.Text = DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Param1
        End If
        If propertyName = "Param2" Then
            ComboBox1.Text = DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Liste_Noeuds_XML", GetType(Obtenir_Liste_Noeuds_XML).Assembly)

        'Requete du texte à afficher
        Me.Label2.Content = Variables.RM.GetString("Designer_Text")
        Me.Label3.Content = Variables.RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()
        Me.ComboBox0.Items.Clear()

        ' Non-array variables feed the source box and array variables feed the target box, the
        ' same split that the two DropDownOpened handlers use.
        For Each variable As Variable In DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Tools.GetCurrentProjectVariableList
            If variable.Array Then
                Me.ComboBox1.Items.Add(variable.Name)
            Else
                Me.ComboBox0.Items.Add(variable.Name)
            End If
        Next

        Me.ComboBox0.SelectedItem = DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Param1
        Me.ComboBox1.SelectedItem = DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Param2

        ' This is subscribed on every Loaded and removed on Unloaded, and that pairing keeps
        ' repeated loads from stacking duplicate handlers.
        AddHandler DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is kept before Clear and restored through SelectedItem, which selects
        ' it again only if the name is still among the rebuilt items.
        Dim TexteActuel As String = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        For Each variable As Variable In DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Tools.GetCurrentProjectVariableList
            If variable.Array Then
                Me.ComboBox1.Items.Add(variable.Name)
            End If

        Next
        Me.ComboBox1.SelectedItem = TexteActuel
    End Sub

    Private Sub ComboBox0_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDownOpened
        Dim TexteActuel As String = Me.ComboBox0.Text
        Me.ComboBox0.Items.Clear()
        For Each variable As Variable In DirectCast(MyBase.ModelItem.GetCurrentValue, Obtenir_Liste_Noeuds_XML).Tools.GetCurrentProjectVariableList
            If Not variable.Array Then
                Me.ComboBox0.Items.Add(variable.Name)
            End If
        Next
        Me.ComboBox0.SelectedItem = TexteActuel
    End Sub

End Class

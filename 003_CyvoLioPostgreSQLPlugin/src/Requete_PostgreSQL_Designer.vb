Imports System.ComponentModel
Imports CyvoLio.SZVB.Projet

Partial Public Class Requete_PostgreSQL_Designer
    Inherits System.Activities.Presentation.ActivityDesigner

    ''' <summary>
    ''' Keeps the designer display in step with the action when its Param1 or Param2 changes. Other
    ''' property names are ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)

        If propertyName = "Param1" Then 'Le paramètre Param1 a été modifié depuis l'éditeur de code
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then 'Le paramètre Param2 a été modifié depuis l'éditeur de code
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).Param2
        End If

    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture    'Définir la culture pour l'interface avec la culture définie par la configuration du logiciel hôte de commande SZVB
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Requete_PostgreSQL", GetType(Requete_PostgreSQL).Assembly)     'Ressource qui contient les traductions
        Label1.Content = RM.GetString("Designer_Text")    'Afficher le titre sur le designer de l'action
        Label2.Content = RM.GetString("Designer_Text2")    'Afficher le titre sur le designer de l'action
        TextBlock1.Text = RM.GetString("Designer_Collaspe")   'Texte affiché dans le designer lorsqu'il est réduit

        ComboBox1.Items.Clear()
        ' The empty first entry stands for no result variable. Only array variables are listed
        ' after it.
        ComboBox1.Items.Add("")
        For Each V As Variable In CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).Tools.GetCurrentProjectVariableList
            If V.Array = True Then
                ComboBox1.Items.Add(V.Name)
            End If
        Next
        ' If Param1 names no listed variable, nothing is selected.
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).Param1
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).Param2    'Afficher la section sur le designer de l'action
        AddHandler CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened

        ' Clearing Items drops the selection, so the current text is saved to reselect it once the
        ' list has been rebuilt. A variable removed in the meantime ends up unselected.
        Dim CurrentText As String = ComboBox1.Text

        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each V As Variable In CType(Me.ModelItem.GetCurrentValue(), Requete_PostgreSQL).Tools.GetCurrentProjectVariableList
            If V.Array = True Then
                ComboBox1.Items.Add(V.Name)
            End If
        Next
        ComboBox1.SelectedItem = CurrentText

    End Sub

End Class

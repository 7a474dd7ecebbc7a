Imports System.Resources
Imports CyvoLio.Plugins4
Imports System.Threading

''' <summary>
''' Workflow view of Ajouter_Commande_Volet: the command's label (Param1) and the Sub it calls
''' (Param2), kept in step with the action.
''' </summary>
Public Class Ajouter_Commande_Volet_Designer

    ''' <summary>
    ''' Called when a property of the action changes. Only the text box of that property is updated.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue, Ajouter_Commande_Volet).Param1
        End If
        If propertyName = "Param2" Then
            TextBox2.Text = DirectCast(Me.ModelItem.GetCurrentValue, Ajouter_Commande_Volet).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' RM is shared, so it is reloaded with this action's resources before the labels read it.
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Ajouter_Commande_Volet", GetType(Ajouter_Commande_Volet).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ' The boxes start from the action's saved label and Sub name.
        TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue, Ajouter_Commande_Volet).Param1
        TextBox2.Text = DirectCast(Me.ModelItem.GetCurrentValue, Ajouter_Commande_Volet).Param2
        ' Keeps the boxes current while the designer is shown. Unloaded removes the same handler.
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue, Ajouter_Commande_Volet).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Detaching stops the action from calling back into a designer that has been unloaded.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue, Ajouter_Commande_Volet).ActionChanged, AddressOf ActionChanged
    End Sub

End Class

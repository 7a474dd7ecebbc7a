''' <summary>
''' WPF activity designer that shows the action's URI text (Param1) in TextBox1 and keeps it in step
''' with the model. On Loaded it fills the localized labels, copies Param1 and subscribes to the
''' action's ActionChanged event, and it unsubscribes on Unloaded.
''' </summary>
Public Class Ouvrir_URL_Navigateur_Designer


    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)

        ' Only Param1 changes refresh the box; other property names are ignored.
        If propertyName = "Param1" Then
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Ouvrir_URL_Navigateur).Param1
        End If

    End Sub
    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur", GetType(Ouvrir_URL_Navigateur).Assembly)


        Label1.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        TextBox1.Text = CType((Me.ModelItem.GetCurrentValue()), Ouvrir_URL_Navigateur).Param1

        AddHandler CType((Me.ModelItem.GetCurrentValue()), Ouvrir_URL_Navigateur).ActionChanged, New Plugins4.Action.OnActionChangedEventHandler(AddressOf ActionChanged)

    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' A new delegate for the same method and target compares equal to the one added in Loaded,
        ' so this removes that subscription.
        RemoveHandler CType((Me.ModelItem.GetCurrentValue()), Ouvrir_URL_Navigateur).ActionChanged, New Plugins4.Action.OnActionChangedEventHandler(AddressOf ActionChanged)
    End Sub

End Class

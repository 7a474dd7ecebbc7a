' Shows an action's Param1 and Param2 in the workflow designer and keeps them in step with the
' action. On load it fills the localized labels and both text boxes, then subscribes to the
' action's ActionChanged event. On unload it removes that subscription, so repeated loads do not
' stack handlers on the same action.
Imports System.Activities.Presentation
Imports System.Threading
Imports System.Resources
Imports CyvoLio.SZVB
Imports CyvoLio.Plugins4

Class Telecharger_Fichier_Designer

    ''' <summary>
    ''' Only the property named in propertyName is reread from the model item; any other name is
    ''' ignored.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, ByVal propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            TextBox1.Text = CType(ModelItem.GetCurrentValue(), Telecharger_Fichier).Param1
        End If

        If propertyName = "Param2" Then
            TextBox2.Text = CType(ModelItem.GetCurrentValue(), Telecharger_Fichier).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Telecharger_Fichier", GetType(Telecharger_Fichier).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        TextBox1.Text = CType(ModelItem.GetCurrentValue(), Telecharger_Fichier).Param1
        TextBox2.Text = CType(ModelItem.GetCurrentValue(), Telecharger_Fichier).Param2

        AddHandler CType(ModelItem.GetCurrentValue(), Telecharger_Fichier).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded
        RemoveHandler CType(ModelItem.GetCurrentValue(), Telecharger_Fichier).ActionChanged, AddressOf ActionChanged
    End Sub


End Class

Imports System.Resources
Imports CyvoLio.Plugins4
Imports System.Threading

Partial Public Class Partager_URL_Designer
    Inherits System.Activities.Presentation.ActivityDesigner
    ''' <summary>
    ''' Raised through the action's ActionChanged event. Only Param1 refreshes the text box, and
    ''' other property names are ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, e As EventArgs)
        'Change here the text onto the designer
        If propertyName = "Param1" Then
            TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue, Partager_URL).Param1
        End If
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Defines the culture info to display the good language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_URL", GetType(Partager_URL).Assembly)

        'Change here the text onto the designer
        Label1.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ' ModelItem's current value must be a Partager_URL, or the cast throws.
        TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue, Partager_URL).Param1 'Copy the loaded params to the designer
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue, Partager_URL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue, Partager_URL).ActionChanged, AddressOf ActionChanged
    End Sub

End Class

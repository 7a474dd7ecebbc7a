' Keeps a designer text box showing the Param1 of the Partager_Image behind ModelItem: on load it
' fills the labels from the action's resources, copies Param1 in and subscribes to ActionChanged,
' whose handler recopies Param1 only when that property name is reported.
Imports System.Activities.Presentation.PropertyEditing
Imports System.Activities.Presentation.View
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.Controls
Imports System.Windows
Imports CyvoLio.Plugins4

Partial Public Class Partager_Image_Designer

    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            TextBox1.Text = CType(ModelItem.GetCurrentValue, Partager_Image).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Partager_Image", GetType(Partager_Image).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        TextBox1.Text = CType(ModelItem.GetCurrentValue, Partager_Image).Param1

        AddHandler CType(ModelItem.GetCurrentValue, Partager_Image).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ' Removing the handler on unload stops the action from holding this designer and updating
        ' a box no longer shown.
        RemoveHandler CType(ModelItem.GetCurrentValue, Partager_Image).ActionChanged, AddressOf ActionChanged
    End Sub

End Class

Imports System.Reflection
Imports System.Threading
Imports System.Resources
Imports CyvoLio.Plugins4

''' <summary>
''' Workflow preview that shows Param1 and follows later edits to it.
''' </summary>
Public Class Partager_Texte_Designer

    ''' <summary>
    ''' The logic matches the HTML designer but casts to Partager_Texte: any property name other
    ''' than "Param1" is ignored, and on a match TextBox1 is refilled from the model item's current
    ''' Param1.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        If propertyName = "Param1" Then
            TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue(), Partager_Texte).Param1
        End If
    End Sub


    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' This must come first, because ResourceManager.GetString uses the thread's
        ' CurrentUICulture and so the labels follow Plugins4.Other.CurrentCulture.
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        ' Variables.RM is replaced on every load, so it points at the Partager_Texte resources
        ' once this designer has loaded.
        Variables.RM = New ResourceManager("CyvoLio.WinRTPlugin.Partager_Texte", GetType(Partager_Texte).Assembly)
        Label1.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")
        TextBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue(), Partager_Texte).Param1
        ' Subscribing keeps TextBox1 in step when Param1 changes; other property names are
        ' ignored.
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue(), Partager_Texte).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Paired with the AddHandler in Loaded; without it, the activity would keep calling back
        ' into an unloaded designer.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), Partager_Texte).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub TextBlock_MouseDown(sender As Object, e As System.Windows.RoutedEventArgs)
    End Sub

    Private Sub TextBlock_MouseUp(sender As Object, e As System.Windows.RoutedEventArgs)
    End Sub

    Private Sub IsEtendu_MouseUp(sender As Object, e As System.Windows.RoutedEventArgs)
    End Sub
End Class

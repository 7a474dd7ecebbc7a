' Workflow designer surface for the play action that lets the user pick the target media element
' from a combo box. On load it fills the box with the project's WPF media element controls,
' selects the action's Param1, and subscribes to the action's ActionChanged event so later Param1
' changes update the selection. Unloading removes that handler again. Opening the drop-down
' reloads the list while keeping the current text selected.
Imports System.Activities
Imports System.Activities.Expressions
Imports System.Windows
Imports CyvoLio.Plugins4

Partial Public Class MediaElement_Play_Designer

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        ' Only Param1 changes are handled, since it is the only action value this designer shows.
        If propertyName = "Param1" Then
            Me.ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Play).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Global.CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Play", GetType(MediaElement_Play).Assembly)

        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()
        For Each projectControl In DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Play).Tools.GetCurrentProjectWindowsControls
            ' Controls are matched by their exact type name string, so only media elements appear
            ' in the list.
            If projectControl.ControlType = "CyvoLio.SZC.WPFDesigner.Controls.MediaElement" Then Me.ComboBox1.Items.Add(projectControl.FullName)
        Next

        Me.ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Play).Param1

        ' Unloaded removes this same handler; AddressOf the same method on the same instance
        ' builds an equal delegate, so RemoveHandler finds it.
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Play).ActionChanged, New Action.OnActionChangedEventHandler(AddressOf Me.ActionChanged)
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Play).ActionChanged, New Action.OnActionChangedEventHandler(AddressOf Me.ActionChanged)
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The text is saved first because Items.Clear drops the selection; it is selected again
        ' after the list is rebuilt.
        Dim current As String = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        For Each projectControl In DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Play).Tools.GetCurrentProjectWindowsControls
            If projectControl.ControlType = "CyvoLio.SZC.WPFDesigner.Controls.MediaElement" Then Me.ComboBox1.Items.Add(projectControl.FullName)
        Next

        Me.ComboBox1.SelectedItem = current
    End Sub
End Class

' Provides the workflow-designer surface for MediaElement_Pause. When it loads, it fills ComboBox1
' with the full names of the project's MediaElement controls and selects the action's Param1.
' While it is shown, it follows the action's ActionChanged event, and it rebuilds the list each
' time the drop-down opens. The handler added in Loaded is removed in Unloaded.
Imports System.Resources
Imports System.Threading
Imports CyvoLio.Plugins4
Imports CyvoLio.Plugins4.Windows.Core

Public Class MediaElement_Pause_Designer


    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        ' Keeps the combo box in step when Param1 changes on the model object. Changes to other
        ' properties are ignored.
        If propertyName = "Param1" Then Me.ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Pause).Param1
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Pause", GetType(MediaElement_Pause).Assembly)

        Me.Label1.Content = Variables.RM.GetString("Designer_Text")
        Me.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()
        For Each UneObjet As CyvoLio.Plugins4.Windows.Core.Object In DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Pause).Tools.GetCurrentProjectWindowsControls()
            If UneObjet.ControlType = "CyvoLio.SZC.WPFDesigner.Controls.MediaElement" Then Me.ComboBox1.Items.Add(UneObjet.FullName)
        Next

        Me.ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Pause).Param1

        AddHandler DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Pause).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Detaches the same handler that Loaded attached, so the action no longer calls into a
        ' designer that has been unloaded.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Pause).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened

        ' Saves the current text before clearing the list. The rebuilt list can then reselect it,
        ' which picks up controls added since the last load.
        Dim Selectionne As String = Me.ComboBox1.Text

        Me.ComboBox1.Items.Clear()
        For Each UneObjet As CyvoLio.Plugins4.Windows.Core.Object In DirectCast(Me.ModelItem.GetCurrentValue(), MediaElement_Pause).Tools.GetCurrentProjectWindowsControls()
            If UneObjet.ControlType = "CyvoLio.SZC.WPFDesigner.Controls.MediaElement" Then Me.ComboBox1.Items.Add(UneObjet.FullName)
        Next

        Me.ComboBox1.SelectedItem = Selectionne

    End Sub

End Class

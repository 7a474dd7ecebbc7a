' Designer surface for a Naviguer_Page action. On load it fills ComboBox1 with the project's
' window names, leaving out "Me", selects the current Param1 and subscribes to the action's
' ActionChanged event. Later Param1 changes then update the selection, until Unloaded removes the
' handler.
Imports System.Windows
Imports System.Windows.Controls

Public Class Naviguer_Page_Designer

	''' <summary>
	''' Only changes to Param1 are reflected, and all other property names are ignored.
	''' </summary>
	Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)

		If propertyName = "Param1" Then
			ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue, Naviguer_Page).Param1
		End If

	End Sub

	Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

		System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
		RM = New System.Resources.ResourceManager(GetType(Naviguer_Page).FullName, GetType(Naviguer_Page).Assembly)

		Label1.Content = RM.GetString("Designer_Text")
		TextBlock1.Text = RM.GetString("Designer_Collaspe")
		ComboBox1.Items.Clear()

		For Each Window As CyvoLio.Plugins4.Windows.Core.Object In CType(ModelItem.GetCurrentValue, Naviguer_Page).Tools.GetCurrentProjectWindows(False)
			If Not Window.FullName = "Me" Then
				ComboBox1.Items.Add(Window.FullName)
			End If
		Next

		ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue, Naviguer_Page).Param1

		' The same delegate is removed in Unloaded, so the action does not keep calling a designer
		' that has been unloaded.
		AddHandler CType(ModelItem.GetCurrentValue, Naviguer_Page).ActionChanged, AddressOf ActionChanged

	End Sub

	Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
		RemoveHandler CType(ModelItem.GetCurrentValue, Naviguer_Page).ActionChanged, AddressOf ActionChanged
	End Sub

	Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
		' The selection is saved before Clear empties the list and is set again after the list is
		' refilled, so current page names appear without losing the choice.
		Dim SelectedPage As String = ComboBox1.SelectedItem

		ComboBox1.Items.Clear()

		For Each Window As CyvoLio.Plugins4.Windows.Core.Object In CType(ModelItem.GetCurrentValue, Naviguer_Page).Tools.GetCurrentProjectWindows(False)
			If Not Window.FullName = "Me" Then
				ComboBox1.Items.Add(Window.FullName)
			End If
		Next

		ComboBox1.SelectedItem = SelectedPage
	End Sub
End Class

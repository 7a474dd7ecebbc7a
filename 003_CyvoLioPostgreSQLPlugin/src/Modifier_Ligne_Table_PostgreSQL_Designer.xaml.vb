' Provides the WPF canvas designer for the row-update action: a combo box lists the project's
' non-array variables for Param1, and two text boxes show Param2 and Param3. On Loaded it sets
' localized labels, fills the combo box and subscribes to the action's ActionChanged event, which
' pushes later property edits into the controls. Unloaded removes that handler again. Opening the
' drop-down rebuilds the list so that variables declared meanwhile appear.
Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Activities.Presentation.Services
Imports System.Windows
Imports System.Windows.Controls
Imports CyvoLio.Plugins4

Partial Public Class Modifier_Ligne_Table_PostgreSQL_Designer
	Sub New()

		' Cet appel est requis par le concepteur.
		InitializeComponent()

	End Sub

	Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
		' Only Param1 to Param3 are shown here, so changes to any other property are ignored.
		If propertyName = "Param1" Then
			Me.ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Param1
		End If
		If propertyName = "Param2" Then
			Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Param2
		End If
		If propertyName = "Param3" Then
			Me.TextBox2.Text = CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Param3
		End If
	End Sub

	Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
		' The labels read from the shared Variables.RM, so it is repointed at this action's
		' resources before GetString is called.
		System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
		Variables.RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Modifier_Ligne_Table_PostgreSQL", GetType(Modifier_Ligne_Table_PostgreSQL).Assembly)

		Me.Label1.Content = Variables.RM.GetString("Designer_Text")
		Me.Label2.Content = Variables.RM.GetString("Designer_Text2")
		Me.Label3.Content = Variables.RM.GetString("Designer_Text3")
		Me.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")


		Me.ComboBox1.Items.Clear()
		' The leading empty item lets the user choose no result variable, which makes GetVBCode
		' emit a bare call.
		Me.ComboBox1.Items.Add("")
		For Each var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Tools.GetCurrentProjectVariableList()
			' Array variables are left out of the list.
			If var.Array = False Then
				Me.ComboBox1.Items.Add(var.Name)
			End If
		Next
		Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Param1

		Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Param2
		Me.TextBox2.Text = CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Param3

		' The handler is paired with the RemoveHandler in Unloaded; until then the action holds a
		' reference to this designer.
		AddHandler CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
	End Sub

	Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
		RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
	End Sub

	Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
		' The current text is saved first because Items.Clear drops the selection, and it is
		' reselected once the list is rebuilt.
		Dim tempvarName As String = Me.ComboBox1.Text
		Me.ComboBox1.Items.Clear()
		Me.ComboBox1.Items.Add("")
		For Each var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Modifier_Ligne_Table_PostgreSQL).Tools.GetCurrentProjectVariableList()
			If var.Array = False Then
				Me.ComboBox1.Items.Add(var.Name)
			End If
		Next
		Me.ComboBox1.SelectedItem = tempvarName
	End Sub


End Class

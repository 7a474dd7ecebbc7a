' Shows the disconnect action on the workflow canvas with a combo box of the project's variables,
' kept in step with the action's Param1. Loading fills the labels and the list, then subscribes to
' the action's ActionChanged event. Unloading removes that handler. Opening the drop-down rebuilds
' the list so that variables added after loading also appear.
Imports CyvoLio.Plugins4
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Activities.Presentation

Partial Public Class Se_deconnecter_serveur_PostgreSQL_Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        ' Only a change of Param1 is mirrored here, and the text is read back from the action
        ' object the ModelItem wraps at that moment.
        If propertyName = NameOf(Se_deconnecter_serveur_PostgreSQL.Param1) Then
            'Mise à jour de la variable
            ComboBox1.Text = DirectCast(Me.ModelItem.GetCurrentValue, Se_deconnecter_serveur_PostgreSQL).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Changement de la culture courrante
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        'Chargement du ResourceManager
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_deconnecter_serveur_PostgreSQL", GetType(Se_deconnecter_serveur_PostgreSQL).Assembly)

        Label2.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        'Gestion de la combobox
        ComboBox1.Items.Clear()
        ' The empty first item stands for no variable, and an empty Param1 makes GetVBCode emit
        ' the bare call instead of an assignment.
        ComboBox1.Items.Add("")

        For Each var As SZVB.Projet.Variable In DirectCast(Me.ModelItem.GetCurrentValue, Se_deconnecter_serveur_PostgreSQL).Tools.GetCurrentProjectVariableList
            ' Array variables are left out, so only scalar variables are offered to receive the
            ' call's result.
            If var.Array = False Then ComboBox1.Items.Add(var.Name)
        Next

        ComboBox1.SelectedItem = DirectCast(Me.ModelItem.GetCurrentValue, Se_deconnecter_serveur_PostgreSQL).Param1

        'Dès que la variable de l'action change, on met à jour Me
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue, Se_deconnecter_serveur_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Detaching the handler added on Loaded stops the action from calling into this designer
        ' once it is off screen.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue, Se_deconnecter_serveur_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is kept so that the choice survives clearing and refilling the list.
        Dim s As String = ComboBox1.Text

        'Gestion de la combobox
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")

        For Each var As SZVB.Projet.Variable In DirectCast(Me.ModelItem.GetCurrentValue, Se_deconnecter_serveur_PostgreSQL).Tools.GetCurrentProjectVariableList
            If var.Array = False Then ComboBox1.Items.Add(var.Name)
        Next

        ComboBox1.SelectedItem = s
    End Sub

End Class

' WPF designer surface for the database-list action: it shows the chosen target variable in
' ComboBox1 and keeps it in step with the action model. Loaded sets the culture and resources,
' fills the list, selects Param1 and subscribes to the model's ActionChanged, which Unloaded
' removes again. Later Param1 changes arrive through ActionChanged and are pushed into the combo
' text.
Imports Microsoft.VisualBasic.CompilerServices
Imports CyvoLio.SZVB
Imports CyvoLio.Plugins4

Partial Public Class Liste_Base_de_Donnees_PostgreSQL_Designer
    
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Liste_Base_de_Donnees_PostgreSQL).Param1
        End If
    End Sub
    
    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The UI culture is set before any string is read, so the captions below come out in that
        ' culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Base_de_Donnees_PostgreSQL", GetType(Liste_Base_de_Donnees_PostgreSQL).Assembly)
        Label2.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")
        Call ComboBox1.Items.Clear()
        ' Only variables flagged as Array are offered as targets.
        For Each Var As Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Liste_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Var.Array Then
                Call ComboBox1.Items.Add(Var.Name)
            End If
        Next
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Liste_Base_de_Donnees_PostgreSQL).Param1
        AddHandler CType(Me.ModelItem.GetCurrentValue(), Liste_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>
    ''' Without this, the model would keep calling ActionChanged on a designer that is no longer
    ''' shown.
    ''' </summary>
    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Liste_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is saved so the rebuilt list can reselect it, and variables added since
        ' loading now appear.
        Dim VarName As String = ComboBox1.Text
        Call ComboBox1.Items.Clear()
        For Each Var As Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Liste_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Var.Array Then
                Call ComboBox1.Items.Add(Var.Name)
            End If
        Next
        ComboBox1.SelectedItem = VarName
    End Sub
End Class

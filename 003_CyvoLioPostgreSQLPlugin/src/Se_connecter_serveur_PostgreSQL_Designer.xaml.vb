' Drives the WPF designer surface for the connect action. On load it localizes the labels, fills
' the result-variable combo box, copies Param2 to Param5, Param8 and Param7 into the controls, and
' subscribes to the action's ActionChanged event. ActionChanged then copies only the named
' property back, so the controls follow changes made elsewhere, for instance through Modify. The
' handler added on Loaded is removed on Unloaded, and the combo list is rebuilt each time it drops
' down.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

Public Class Se_connecter_serveur_PostgreSQL_Designer

    ''' <summary>
    ''' Each name maps to one control: Param2 to TextBox1, Param3 to TextBox2, Param4 to TextBox3,
    ''' Param5 to TextBox4, Param8 to TextBox5 and Param7 to ComboBox1. Any other name, such as
    ''' Param1 or Param6, changes nothing here.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param2" Then
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param2
        End If
        If propertyName = "Param3" Then
            TextBox2.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param3
        End If
        If propertyName = "Param4" Then
            TextBox3.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param4
        End If
        If propertyName = "Param5" Then
            TextBox4.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param5
        End If
        If propertyName = "Param8" Then
            TextBox5.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param8
        End If
        If propertyName = "Param7" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param7
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Se_connecter_serveur_PostgreSQL", GetType(Se_connecter_serveur_PostgreSQL).Assembly)

        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        Label3.Content = RM.GetString("Designer_Text3")
        Label4.Content = RM.GetString("Designer_Text4")
        Label5.Content = RM.GetString("Designer_Text5")
        Label6.Content = RM.GetString("Designer_Text6")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ' The empty first item stands for no result variable, which GetVBCode turns into a bare
        ' call; array variables are left out of the list.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each v As Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If Not v.Array Then
                ComboBox1.Items.Add(v.Name)
            End If
        Next

        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param2
        TextBox2.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param3
        TextBox3.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param4
        TextBox4.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param5
        TextBox5.Text = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param8
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Param7

        ' The action holds this handler until Unloaded removes it, so the AddHandler and
        ' RemoveHandler pair must name the same method.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is saved first because clearing Items drops the selection. Refilling
        ' here picks up variables added since load, such as one that ResolveError declares.
        Dim selected As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")
        For Each v As Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Se_connecter_serveur_PostgreSQL).Tools.GetCurrentProjectVariableList()
            If Not v.Array Then
                ComboBox1.Items.Add(v.Name)
            End If
        Next
        ComboBox1.SelectedItem = selected
    End Sub

End Class

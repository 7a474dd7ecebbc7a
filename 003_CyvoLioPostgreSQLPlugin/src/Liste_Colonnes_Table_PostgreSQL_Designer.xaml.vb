' WPF designer for the column-list action: ComboBox1 shows the target variable (Param1) and
' TextBox1 the table expression (Param2), both kept in step with the model. Loaded sets the
' culture and resources, offers only array variables, copies both parameters into the controls and
' subscribes to ActionChanged. Unloaded detaches that handler, and opening the drop-down rebuilds
' the list while keeping the current choice.
Imports Microsoft.VisualBasic.CompilerServices
Imports CyvoLio.SZVB
Imports CyvoLio.Plugins4

Partial Public Class Liste_Colonnes_Table_PostgreSQL_Designer
    
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        ' Each property name updates only its own control; any other name is ignored.
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then
            TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).Param2
        End If
    End Sub
    
    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Culture comes first, then resources, so the captions below use the current culture and
        ' this action's resource set.
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Colonnes_Table_PostgreSQL", GetType(Liste_Colonnes_Table_PostgreSQL).Assembly)
        Label1.Content = Variables.RM.GetString("Designer_Text")
        Label2.Content = Variables.RM.GetString("Designer_Text2")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")
        Call ComboBox1.Items.Clear()
        For Each Var As Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Var.Array Then
                Call ComboBox1.Items.Add(Var.Name)
            End If
        Next
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).Param1
        ' TextBox1 shows the raw Param2 text; Tools.TransformKeyVariables is applied only when
        ' GetVBCode builds the statement.
        TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).Param2
        AddHandler CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Detaching stops the model from calling into a designer that has been unloaded.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is kept so the choice survives the rebuild, and variables that became
        ' arrays since loading now appear.
        Dim VarName As String = ComboBox1.Text
        Call ComboBox1.Items.Clear()
        For Each Var As Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Liste_Colonnes_Table_PostgreSQL).Tools.GetCurrentProjectVariableList
            If Var.Array Then
                Call ComboBox1.Items.Add(Var.Name)
            End If
        Next
        ComboBox1.SelectedItem = VarName
    End Sub
    
End Class

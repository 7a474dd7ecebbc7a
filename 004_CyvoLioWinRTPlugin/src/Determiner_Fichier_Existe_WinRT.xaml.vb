' Drives the workflow designer view of the file-exists action. On load it localizes the labels,
' fills the combo box with the project's non-array variable names and shows Param1 and Param2. It
' then subscribes to the action's ActionChanged event, so later edits of either parameter refresh
' the matching control. Unloading removes that subscription, so the two handlers must stay paired.
Imports System.Windows.Markup
Imports CyvoLio.SZVB

Public Class Determiner_Fichier_Existe_WinRT_Designer
    Inherits System.Activities.Presentation.ActivityDesigner

    ''' <summary>
    ''' Only the Param1 and Param2 property names are handled; a change to any other property leaves
    ''' the view alone.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).Param1
        End If
        If propertyName = "Param2" Then
            Me.ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Determiner_Fichier_Existe_WinRT", GetType(Determiner_Fichier_Existe_WinRT).Assembly)

        Me.Label2.Content = RM.GetString("Designer_Text")
        Me.Label3.Content = RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")
        Me.ComboBox1.Items.Clear()
        ' Array variables are left out, so Param2 can only be picked from scalar variables. If
        ' Param2 names a variable missing from this list, the SelectedItem assignment below finds
        ' no match and nothing is selected.
        For Each variable As Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).Tools.GetCurrentProjectVariableList()
            If Not variable.Array Then
                Me.ComboBox1.Items.Add(variable.Name)
            End If
        Next
        Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).Param1
        Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).Param2
        AddHandler CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).ActionChanged, AddressOf Me.ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).ActionChanged, AddressOf Me.ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt every time it opens so that variables added since load appear. The
        ' current text is saved first because Items.Clear drops the selection.
        Dim previousSelectedItem As String = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        For Each variable As Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Determiner_Fichier_Existe_WinRT).Tools.GetCurrentProjectVariableList()
            If Not variable.Array Then
                Me.ComboBox1.Items.Add(variable.Name)
            End If
        Next
        Me.ComboBox1.SelectedItem = previousSelectedItem
    End Sub

End Class

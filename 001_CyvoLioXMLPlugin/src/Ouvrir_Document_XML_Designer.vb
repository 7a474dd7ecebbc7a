' Provides the WPF designer surface for `Ouvrir_Document_XML`, showing Param1 in a text box and
' Param2 in a combo box of non-array project variables. On Loaded it fills the controls from the
' model item and subscribes to the action's `ActionChanged`, and on Unloaded it unsubscribes, so
' later property edits refresh the displayed values.
Imports System.Threading
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

Public Class Ouvrir_Document_XML_Designer
    Public Sub New()

        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Only Param1 and Param2 changes update a control; other property names are ignored. Param2 is
    ''' written to the combo's Text rather than its selection.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, propertyName As String, ByVal e As System.EventArgs)
        'Si c'est le paramètre1 le plus affecté alors
        If propertyName = "Param1" Then
            '--------On récupère les valeurs
            TextBox1.Text = CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).Param1
        End If
        If propertyName = "Param2" Then
            '--------On récupère les valeurs
            ComboBox1.Text = CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        '--------------------------Modification de la langue actuelle si besoin------------------------------
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        '--------------------------------------------------------------------------------------------------------------
        'Récuperation du text depuis le fichier resx
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Ouvrir_Document_XML", _
                                                 GetType(Ouvrir_Document_XML).Assembly)
        '--------Affectation d'un text à des boutons / labels
        Label2.Content = RM.GetString("Designer_Text")
        Label3.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        '-------------------------------------------------------
        'Remplissage de la comboBox
        ComboBox1.Items.Clear()
        ' Array variables are left out, in line with `ResolveError`'s rule that Param2 must not be
        ' an array.
        For Each variable In CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).Tools.GetCurrentProjectVariableList
            If variable.Array = False Then
                ComboBox1.Items.Add(variable.Name)
            End If
        Next
        '--------On recupere les valeurs
        TextBox1.Text = CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).Param1
        ' If Param2 is not among the listed names, the combo ends up with no selected item.
        ComboBox1.SelectedItem = CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).Param2

        ' Loaded can fire more than once, so this subscription relies on the matching
        ' `RemoveHandler` in Unloaded to avoid duplicate handlers.
        AddHandler CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is saved first because clearing the items drops the selection.
        Dim AncienText As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each variable In CType(ModelItem.GetCurrentValue, Ouvrir_Document_XML).Tools.GetCurrentProjectVariableList
            If variable.Array = False Then
                ComboBox1.Items.Add(variable.Name)
            End If
        Next
        ' The previous choice is restored after the refresh; if that variable is gone or is now an
        ' array, nothing is selected.
        ComboBox1.SelectedItem = AncienText
    End Sub
End Class

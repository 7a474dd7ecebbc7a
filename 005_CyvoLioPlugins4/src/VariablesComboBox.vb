' Provides a combo box whose drop-down popup lists the current project's variables, fetched from
' Tools, filtered by array-ness and optionally headed by a "no variable" entry. Opening the
' drop-down rebuilds the popup list and preselects the stored name; closing it with one selected
' item replaces the combo box's single display entry and stores that name. SetSelectedVariableName
' sets the same state from code, and GetSelectedVariableName reads it. Tools must be assigned
' first, or the popup stays empty and SetSelectedVariableName returns False.
Imports CyvoLio.SZC
Imports CyvoLio.SZC.CustomComboBox
Imports CyvoLio.SZC.Transitions

Public Class VariablesComboBox
    Inherits Global.CyvoLio.SZC.CustomComboBox.CustomComboBox

    ''' <summary>
    ''' The only selection state kept; empty means "no variable", and it is Nothing until a
    ''' selection is first made or reset.
    ''' </summary>
    Private _selectedVariableName As String
    Private _Tools As Tools
    ''' <summary>
    ''' Nothing converts to the enum's zero value, so the default filter is All.
    ''' </summary>
    Private _VariablesToShow As VariableType = Nothing
    ''' <summary>
    ''' When True, the popup gets a "no variable" entry, and choosing it stores an empty name.
    ''' </summary>
    Private _CanSelectNoVariable As Boolean = False

    '-------------------------------------------------------------------------------------------------------

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Public Property Tools() As Tools
        Get
            Return _Tools
        End Get
        Set(ByVal value As Tools)
            _Tools = value
        End Set
    End Property

    Public Property VariablesToShow() As VariableType
        Get
            Return _VariablesToShow
        End Get
        Set(ByVal value As VariableType)
            _VariablesToShow = value
        End Set
    End Property

    Public Property CanSelectNoVariable() As Boolean
        Get
            Return _CanSelectNoVariable
        End Get
        Set(ByVal value As Boolean)
            _CanSelectNoVariable = value
        End Set
    End Property

    Private Sub VariablesComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown
        ' Button1 is hidden outside an ActionForm because DropDownClosed only acts on Button1's No
        ' result when the form is an ActionForm.
        If Not (TypeOf Me.FindForm Is ActionForm) Then
            Ctrl_Popup.Button1.Visible = False
        End If
        ' The list is rebuilt on every opening, so variables added to the project since the last
        ' opening appear.
        Ctrl_Popup.ListView1.Items.Clear()
        If Me.Tools Is Nothing = False Then
            If CanSelectNoVariable = True Then
                Dim item As New ListViewItem
                With item
                    ' This sentinel name lets DropDownClosed tell the "no variable" entry apart
                    ' from a real variable.
                    .Name = "{Nothing_SZ}"
                    .Text = Variables.RM.GetString("Aucune_Variable")
                    .Group = Ctrl_Popup.ListView1.Groups.Item(0)
                End With
                Ctrl_Popup.ListView1.Items.Add(item)
                ' In VB, Nothing = "" is True, so this entry is also preselected before any
                ' selection has been made.
                If _selectedVariableName = "" Then
                    Ctrl_Popup.ListView1.SelectedIndices.Add(Ctrl_Popup.ListView1.Items.Count - 1)
                End If
            End If
            Dim projectVariables As List(Of CyvoLio.SZVB.Projet.Variable) = Me.Tools.GetCurrentProjectVariableList()
            Dim Var As CyvoLio.SZVB.Projet.Variable
            ' The array filter here must match the one in SetSelectedVariableName, so both accept
            ' the same variables.
            For Each Var In projectVariables
                If VariablesToShow = VariableType.ArrayOnly AndAlso Var.Array = False Then
                    Continue For
                ElseIf VariablesToShow = VariableType.NotArrayOnly AndAlso Var.Array = True Then
                    Continue For
                End If
                Dim item As New ListViewItem
                With item
                    .Name = Var.Name
                    .Text = Var.Name
                    ' Boolean.ToString gives "True" or "False", which is swapped for the localized
                    ' yes/no text. Sub-items 1 to 3 are array, description and null-at-start;
                    ' DropDownClosed reads index 2 as the description.
                    .SubItems.Add(Var.Array.ToString.Replace("True", Variables.RM.GetString("Yes_Text")).Replace("False", Variables.RM.GetString("No_Text")))
                    .SubItems.Add(Var.Description)
                    .SubItems.Add(Var.NullAtStart.ToString.Replace("True", Variables.RM.GetString("Yes_Text")).Replace("False", Variables.RM.GetString("No_Text")))
                    ' Ungrouped variables go to the first group, the same one that holds the "no
                    ' variable" entry.
                    If Var.Group = Nothing Then
                        .Group = Ctrl_Popup.ListView1.Groups.Item(0)
                    Else
                        ' The string indexer returns Nothing for an unknown key, so each new group
                        ' name is created once and reused for later variables.
                        If Ctrl_Popup.ListView1.Groups.Item(Var.Group) Is Nothing Then
                            Ctrl_Popup.ListView1.Groups.Add(Var.Group, Var.Group)
                        End If
                        .Group = Ctrl_Popup.ListView1.Groups.Item(Var.Group)
                    End If
                End With
                Ctrl_Popup.ListView1.Items.Add(item)
                If Var.Name = _selectedVariableName Then
                    Ctrl_Popup.ListView1.SelectedIndices.Add(item.Index)
                End If
            Next
        End If
        ' The colour is reset first so a flash from an earlier opening does not leave the button
        ' tinted.
        Ctrl_Popup.Button1.BackColor = SystemColors.ButtonFace
        ' An empty list flashes Button1 to draw the user to it, but only while Button1 is visible.
        If Ctrl_Popup.ListView1.Items.Count = 0 AndAlso Ctrl_Popup.Button1.Visible = True Then
            Transition.run(Ctrl_Popup.Button1, "BackColor", Color.FromArgb(255, 216, 108), New TransitionType_Flash(7, 750))
        End If
    End Sub

    Private Sub VariablesComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDownClosed
        ' Yes comes from clicking a list item and No from Button1, so nothing changes unless
        ' exactly one item was picked.
        If Ctrl_Popup.DialogResult = System.Windows.Forms.DialogResult.Yes AndAlso Ctrl_Popup.ListView1.SelectedItems.Count = 1 Then

            Dim item = Ctrl_Popup.ListView1.SelectedItems.Item(0)
            ' The combo box always holds one display entry, selected at index 0 below.
            Me.Items.Clear()
            If item.Name = "{Nothing_SZ}" Then
                Me.Items.Add(Variables.RM.GetString("Aucune_Variable_Sélectionné"))
                _selectedVariableName = ""
            Else
                ' An empty description also counts as Nothing here, so a variable named count with
                ' description loop index shows as "count (loop index)", and one without a
                ' description shows as "count".
                If Not item.SubItems.Item(2).Text = Nothing Then
                    Me.Items.Add(item.Text & " (" & item.SubItems.Item(2).Text & ")")
                Else
                    Me.Items.Add(item.Text)
                End If
                _selectedVariableName = item.Text
            End If
            MyBase.SelectedIndex = 0
        ElseIf Ctrl_Popup.DialogResult = System.Windows.Forms.DialogResult.No AndAlso TypeOf Me.FindForm Is ActionForm Then
            DirectCast(Me.FindForm, ActionForm).Variables_Manager_Button_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the name matches a variable that passes the current array filter. A
    ''' null or empty name, or one that matches no such variable, resets the display to "no
    ''' variable" and returns False. A missing Tools returns False and leaves the display unchanged.
    ''' </summary>
    Public Function SetSelectedVariableName(ByVal variableName As String) As Boolean
        If Not variableName = Nothing AndAlso Not variableName = "" Then
            If Me.Tools Is Nothing Then
                Return False
            End If
            Dim sameVariable As CyvoLio.SZVB.Projet.Variable = Nothing
            For Each Var As CyvoLio.SZVB.Projet.Variable In Me.Tools.GetCurrentProjectVariableList()
                If VariablesToShow = VariableType.ArrayOnly AndAlso Var.Array = False Then
                    Continue For
                ElseIf VariablesToShow = VariableType.NotArrayOnly AndAlso Var.Array = True Then
                    Continue For
                End If
                If Var.Name = variableName Then
                    sameVariable = Var
                    ' The first match wins.
                    Exit For
                End If
            Next
            If sameVariable Is Nothing = False Then
                Items.Clear()
                If Not sameVariable.Description = Nothing Then
                    Me.Items.Add(sameVariable.Name & " (" & sameVariable.Description & ")")
                Else
                    Me.Items.Add(sameVariable.Name)
                End If
                MyBase.SelectedIndex = 0
                _selectedVariableName = sameVariable.Name
                Return True
            End If
        End If
        Items.Clear()
        Me.Items.Add(Variables.RM.GetString("Aucune_Variable_Sélectionné"))
        MyBase.SelectedIndex = 0
        _selectedVariableName = ""
        Return False

    End Function

    ''' <summary>
    ''' Returns an empty string for "no variable", and Nothing if no selection was ever made.
    ''' </summary>
    Public Function GetSelectedVariableName() As String
        Return _selectedVariableName
    End Function

    ''' <summary>
    ''' Controls which variables the popup and SetSelectedVariableName accept, based on each
    ''' variable's Array flag.
    ''' </summary>
    Enum VariableType
        All
        ArrayOnly
        NotArrayOnly
    End Enum

    ''' <summary>
    ''' These four properties pass the base control's sizing settings straight through to MyBase.
    ''' </summary>
    Public Property ControlSize() As Size
        Get
            Return MyBase.ControlSize
        End Get
        Set(ByVal value As Size)
            MyBase.ControlSize = value
        End Set
    End Property

    Public Property DropSize() As Size
        Get
            Return MyBase.DropSize
        End Get
        Set(ByVal value As Size)
            MyBase.DropSize = value
        End Set
    End Property

    Public Property DropDownSizeMode() As SizeMode
        Get
            Return MyBase.DropDownSizeMode
        End Get
        Set(ByVal value As SizeMode)
            MyBase.DropDownSizeMode = value
        End Set
    End Property

    Public Property AllowResizeDropDown() As Boolean
        Get
            Return MyBase.AllowResizeDropDown
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowResizeDropDown = value
        End Set
    End Property
End Class

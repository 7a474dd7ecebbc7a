' Shows one project setting at a time in a combo box and lets the user pick another from a list
' popup. Opening the drop-down refills the popup's list from Tools.GetCurrentProjectSettings,
' filtered by SettingsToShow, adds an optional "none" row and preselects the current choice.
' Closing the popup with one row selected replaces the combo's single item with display text and
' stores the raw setting name. SetSelectedSettingName does the same from code, and
' GetSelectedSettingName reads the stored name back; Tools must be set before any name can be
' found.
Imports System.ComponentModel
Imports CyvoLio.SZC
Imports CyvoLio.SZC.CustomComboBox
Imports CyvoLio.SZVB.Projet

Partial Public Class SettingsComboBox
    Inherits CyvoLio.SZC.CustomComboBox.CustomComboBox

#Region "       Properties      "

    ''' <summary>
    ''' Raw name of the chosen setting, kept apart from the combo's display text. Nothing or "" both
    ''' mean no setting. Only DropDownClosed and SetSelectedSettingName change it.
    ''' </summary>
    Private _selectedSettingName As String

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Outil SAWZALL.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Tools As Tools

    Public Enum SettingType
        ''' <summary>
        ''' Montre tous type de valeurs.
        ''' </summary>
        ''' <remarks></remarks>
        All

        ''' <summary>
        ''' Montre seulement les valeurs d'array.
        ''' </summary>
        ''' <remarks></remarks>
        ArrayOnly

        ''' <summary>
        ''' Montre seulement les valeurs qui ne sont pas des array.
        ''' </summary>
        ''' <remarks></remarks>
        NotArrayOnly
    End Enum

    Public Property SettingsToShow As SettingType = SettingType.All

    ''' <summary>
    ''' Indique si la valeur aucune valeur est une valeur auquel ont peut sélectionner.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CanSelectNoSetting As Boolean = False
#End Region


#Region "       ComboBox Function       "

    Private Sub SettingsComboBox_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DropDown
        ' The list is rebuilt on every opening, so settings added to or removed from the project
        ' since the last opening show up.
        Ctrl_Popup.ListView1.Items.Clear()

        If Tools IsNot Nothing Then
            If CanSelectNoSetting Then
                Dim n As New ListViewItem
                With n
                    .Name = "{Nothing_SZ}"
                    .Text = RM.GetString("Aucune_Setting")
                    .Group = Ctrl_Popup.ListView1.Groups(0)
                End With
                Ctrl_Popup.ListView1.Items.Add(n)

                ' In Visual Basic, Nothing compares equal to "", so before any choice is made the
                ' "none" row starts preselected.
                If _selectedSettingName = "" Then
                    Ctrl_Popup.ListView1.SelectedIndices.Add(Ctrl_Popup.ListView1.Items.Count - 1)
                End If

            End If

            For Each s As Parametre In Tools.GetCurrentProjectSettings
                If SettingsToShow = SettingType.ArrayOnly Then
                    If Not s.Array Then
                        Continue For
                    End If
                ElseIf SettingsToShow = SettingType.NotArrayOnly Then
                    If s.Array Then
                        Continue For
                    End If
                End If

                Dim n As New ListViewItem
                With n
                    .Name = s.Name
                    .Text = s.Name

                    ' The Boolean's "True"/"False" text is swapped for the localized yes/no
                    ' strings, which become sub-item 1. The description becomes sub-item 2.
                    .SubItems.Add(s.Array.ToString.Replace("True", RM.GetString("Yes_Text")).Replace("False", RM.GetString("No_Text")))
                    .SubItems.Add(s.Description)
                End With
                Ctrl_Popup.ListView1.Items.Add(n)


                If s.Name = _selectedSettingName Then
                    Ctrl_Popup.ListView1.SelectedIndices.Add(n.Index)
                End If

            Next

        End If
    End Sub

    Private Sub SettingsComboBox_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DropDownClosed
        ' The choice is committed only when exactly one row is selected; otherwise the displayed
        ' item and the stored name stay as they were.
        If Ctrl_Popup.DialogResult = System.Windows.Forms.DialogResult.Yes AndAlso Ctrl_Popup.ListView1.SelectedItems.Count = 1 Then
            Dim SelectedSetting As ListViewItem = Ctrl_Popup.ListView1.SelectedItems(0)

            Me.Items.Clear()
            ' The "none" row is tested first because it has no sub-items, so reading SubItems(2)
            ' on it would fail.
            If SelectedSetting.Name = "{Nothing_SZ}" Then
                Me.Items.Add(RM.GetString("Aucune_Setting_Sélectionné"))
                _selectedSettingName = ""
            Else
                ' An empty or missing description shows the bare name. Otherwise a setting named
                ' Width with description Largeur shows "Width (Largeur)".
                If SelectedSetting.SubItems(2).Text = vbNullString Then
                    Me.Items.Add(SelectedSetting.Text)
                Else
                    Me.Items.Add(SelectedSetting.Text & " (" & SelectedSetting.SubItems(2).Text & ")")
                End If

                _selectedSettingName = SelectedSetting.Text
            End If

            MyBase.SelectedIndex = 0
        End If
    End Sub

    Public Function SetSelectedSettingName(ByVal settingName As String) As Boolean
        ' The two tests are equivalent in Visual Basic, so a null or empty name goes straight to
        ' the "none" reset below.
        If settingName <> vbNullString AndAlso settingName <> "" Then
            If Tools Is Nothing Then
                ' Returns without clearing, so with no Tools the current display and stored name
                ' stay unchanged.
                Return False
            End If

            Dim sett As Parametre = Nothing

            For Each s As Parametre In Tools.GetCurrentProjectSettings
                If SettingsToShow = SettingType.ArrayOnly Then
                    If Not s.Array Then
                        Continue For
                    End If
                ElseIf SettingsToShow = SettingType.NotArrayOnly Then
                    If s.Array Then
                        Continue For
                    End If
                End If

                ' Uses the same filter as the drop-down, so a name hidden by SettingsToShow counts
                ' as not found. If names repeat, the first match wins.
                If s.Name = settingName Then
                    sett = s
                    Exit For
                End If
            Next

            If sett IsNot Nothing Then
                Me.Items.Clear()
                If sett.Description <> vbNullString Then
                    Me.Items.Add(sett.Name & " (" & sett.Description & ")")
                Else
                    Me.Items.Add(sett.Name)
                End If

                MyBase.SelectedIndex = 0
                _selectedSettingName = sett.Name
                Return True
            End If
        End If

        ' Reached for an empty name or a name that was not found; the combo then shows the "none"
        ' text and the method reports False.
        Me.Items.Clear()
        Me.Items.Add(RM.GetString("Aucune_Setting_Sélectionné"))
        MyBase.SelectedIndex = 0
        _selectedSettingName = ""
        Return False
    End Function

    Public Function GetSelectedSettingName() As String
        Return _selectedSettingName
    End Function


#End Region

#Region "       ComboBox Properties     "
    ''' <summary>
    ''' Each of these four properties forwards its get and set unchanged to the base member of the
    ''' same name.
    ''' </summary>
    Public Shadows Property ControlSize As Drawing.Size
        Get
            Return MyBase.ControlSize
        End Get
        Set(value As Drawing.Size)
            MyBase.ControlSize = value
        End Set
    End Property

    Public Shadows Property DropSize As Drawing.Size
        Get
            Return MyBase.DropSize
        End Get
        Set(value As Drawing.Size)
            MyBase.DropSize = value
        End Set
    End Property

    Public Shadows Property DropDownSizeMode As SizeMode
        Get
            Return MyBase.DropDownSizeMode
        End Get
        Set(value As SizeMode)
            MyBase.DropDownSizeMode = value
        End Set
    End Property

    Public Shadows Property AllowResizeDropDown As Boolean
        Get
            Return MyBase.AllowResizeDropDown
        End Get
        Set(value As Boolean)
            MyBase.AllowResizeDropDown = value
        End Set
    End Property

#End Region

End Class

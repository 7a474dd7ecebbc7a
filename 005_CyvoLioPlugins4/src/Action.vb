Imports System.CodeDom
Imports CyvoLio.SZVB.Projet

''' <summary>
''' An action of the visual programming tool: a step of a diagram that opens its dialog when it is
''' dropped (Main) or edited (Modify), emits VB code (GetVBCode) and explains build errors
''' (ResolveError). Every plug-in action inherits it.
''' </summary>
Public Class Action

    ''' <summary>Where the code of the action can run.</summary>
    Public Enum Compatibility
        All
        WPFOnly
        NET_45
        WinRT
    End Enum

    Public Delegate Sub OnActionChangedEventHandler(sender As Object, propertyName As String, e As EventArgs)

    ''' <summary>Raised with "Param1" to "Param8" when a parameter is set.</summary>
    Public Event ActionChanged As OnActionChangedEventHandler

    Private ReadOnly _params(7) As String

    Public Sub New()
        Voice_Recognition_Dictionary = New List(Of String)
        Voice_Recognition_Expressions_Dictionary = New List(Of String)
        References = New List(Of String)
    End Sub

#Region " Description "

    Public Property DisplayName As String
    Public Property Description As String
    Public Property Category As String
    Public Property ToolBoxImage As Bitmap
    Public Property FileHelp As String
    ''' <summary>The action can be placed in a class, outside any function.</summary>
    Public Property CompatibleClass As Boolean
    ''' <summary>The action can be placed inside a function.</summary>
    Public Property CompatibleFonctions As Boolean
    Public Property TargetCompatibility As Compatibility = Compatibility.All
    Public Property Voice_Recognition_Dictionary As List(Of String)
    Public Property Voice_Recognition_Expressions_Dictionary As List(Of String)
    ''' <summary>Assemblies the generated program must reference.</summary>
    Public Property References As List(Of String)
    ''' <summary>The name of the VB module, embedded in the plug-in, that the generated code calls.</summary>
    Public Property ClassCode As String

#End Region

#Region " State "

    ''' <summary>The current project, handed in by the tool.</summary>
    Public Property Tools As Tools
    Public Property UseCustomVBCode As Boolean
    Public Property CustomVBCode As CodeObject
    Public Property IsAsync As Boolean
    Public Property Children_Actions As List(Of Action)

    Public Property Param1 As String
        Get
            Return _params(0)
        End Get
        Set(value As String)
            SetParam(0, value)
        End Set
    End Property

    Public Property Param2 As String
        Get
            Return _params(1)
        End Get
        Set(value As String)
            SetParam(1, value)
        End Set
    End Property

    Public Property Param3 As String
        Get
            Return _params(2)
        End Get
        Set(value As String)
            SetParam(2, value)
        End Set
    End Property

    Public Property Param4 As String
        Get
            Return _params(3)
        End Get
        Set(value As String)
            SetParam(3, value)
        End Set
    End Property

    Public Property Param5 As String
        Get
            Return _params(4)
        End Get
        Set(value As String)
            SetParam(4, value)
        End Set
    End Property

    Public Property Param6 As String
        Get
            Return _params(5)
        End Get
        Set(value As String)
            SetParam(5, value)
        End Set
    End Property

    Public Property Param7 As String
        Get
            Return _params(6)
        End Get
        Set(value As String)
            SetParam(6, value)
        End Set
    End Property

    Public Property Param8 As String
        Get
            Return _params(7)
        End Get
        Set(value As String)
            SetParam(7, value)
        End Set
    End Property

    Private Sub SetParam(index As Integer, value As String)
        _params(index) = value
        RaiseEvent ActionChanged(Me, "Param" & (index + 1), EventArgs.Empty)
    End Sub

#End Region

#Region " Overridables "

    ''' <summary>Opens the dialog when the action is dropped; True when it is kept.</summary>
    Public Overridable Function Main() As Boolean
        Return True
    End Function

    ''' <summary>Reopens the dialog filled in; True when the change is kept.</summary>
    Public Overridable Function Modify() As Boolean
        Return True
    End Function

    ''' <summary>The code of the action; fromFunction tells it stands inside a function.</summary>
    Public Overridable Function GetVBCode(fromFunction As Boolean) As CodeObject
        Return Nothing
    End Function

    ''' <summary>Explains a build error of the action's code; True when it was resolved.</summary>
    Public Overridable Function ResolveError(errorToResole As Erreur, e As EventArgs) As Boolean
        Return False
    End Function

#End Region

End Class

Option Strict On
Option Explicit On


Namespace Global.CyvoLio.Plugins3.Custom

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Custom

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CyvoLio.Plugins4.Custom", GetType(Custom).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Annuler() As String
            Get
                Return ResourceManager.GetString("Annuler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Application() As String
            Get
                Return ResourceManager.GetString("Application", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Application_Path() As String
            Get
                Return ResourceManager.GetString("Application_Path", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Controle() As String
            Get
                Return ResourceManager.GetString("Aucune_Controle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Controle_Selectionne() As String
            Get
                Return ResourceManager.GetString("Aucune_Controle_Selectionne", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Fenetre() As String
            Get
                Return ResourceManager.GetString("Aucune_Fenetre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Fenetre_Sélectionné() As String
            Get
                Return ResourceManager.GetString("Aucune_Fenetre_Sélectionné", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Setting() As String
            Get
                Return ResourceManager.GetString("Aucune_Setting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Setting_Sélectionné() As String
            Get
                Return ResourceManager.GetString("Aucune_Setting_Sélectionné", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Variable() As String
            Get
                Return ResourceManager.GetString("Aucune_Variable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Aucune_Variable_Sélectionné() As String
            Get
                Return ResourceManager.GetString("Aucune_Variable_Sélectionné", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AucunIndex() As String
            Get
                Return ResourceManager.GetString("AucunIndex", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Button1() As String
            Get
                Return ResourceManager.GetString("Button1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Code() As String
            Get
                Return ResourceManager.GetString("Code", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CodeEditorDefaultText() As String
            Get
                Return ResourceManager.GetString("CodeEditorDefaultText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Contols() As String
            Get
                Return ResourceManager.GetString("Contols", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Copy() As String
            Get
                Return ResourceManager.GetString("Copy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Cut() As String
            Get
                Return ResourceManager.GetString("Cut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Environement() As String
            Get
                Return ResourceManager.GetString("Environement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MainInstruction() As String
            Get
                Return ResourceManager.GetString("MainInstruction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property My_Documents() As String
            Get
                Return ResourceManager.GetString("My_Documents", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property My_Movies() As String
            Get
                Return ResourceManager.GetString("My_Movies", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property My_Musics() As String
            Get
                Return ResourceManager.GetString("My_Musics", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property My_Pictures() As String
            Get
                Return ResourceManager.GetString("My_Pictures", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property No_Correction() As String
            Get
                Return ResourceManager.GetString("No_Correction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property No_Text() As String
            Get
                Return ResourceManager.GetString("No_Text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Parametres_Fonction() As String
            Get
                Return ResourceManager.GetString("Parametres_Fonction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Parametres_Projet() As String
            Get
                Return ResourceManager.GetString("Parametres_Projet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParserQuestion() As String
            Get
                Return ResourceManager.GetString("ParserQuestion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Paste() As String
            Get
                Return ResourceManager.GetString("Paste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Projet() As String
            Get
                Return ResourceManager.GetString("Projet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Properties() As String
            Get
                Return ResourceManager.GetString("Properties", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Resources() As String
            Get
                Return ResourceManager.GetString("Resources", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Rétablir() As String
            Get
                Return ResourceManager.GetString("Rétablir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectAll() As String
            Get
                Return ResourceManager.GetString("SelectAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Should_Education() As String
            Get
                Return ResourceManager.GetString("Should_Education", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Should_Professional() As String
            Get
                Return ResourceManager.GetString("Should_Professional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Should_Standard() As String
            Get
                Return ResourceManager.GetString("Should_Standard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ToolTip1() As String
            Get
                Return ResourceManager.GetString("ToolTip1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Yes_Text() As String
            Get
                Return ResourceManager.GetString("Yes_Text", resourceCulture)
            End Get
        End Property
    End Class
End Namespace

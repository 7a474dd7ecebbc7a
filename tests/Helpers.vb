Imports System.CodeDom
Imports System.Reflection
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A small current project, as the tool hands it to the actions.</summary>
Public Module Project

    ''' <summary>
    ''' Variables texte, nombre (non-arrays) and liste (array, group Listes); windows Me (a Form) and
    ''' Page2 (a page); controls Me.Video1 (a MediaElement) and Me.Label1; settings Langue and
    ''' Historique (array). Sets the culture to French, as the tool does before any action.
    ''' </summary>
    Public Function NewTools() As Tools
        Other.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Dim variables As New List(Of Variable) From {
            New Variable("texte", False, "un texte", Nothing, False),
            New Variable("nombre", False, Nothing, Nothing, True),
            New Variable("liste", True, Nothing, "Listes", False)}
        Dim windows As New List(Of CyvoLio.Plugins4.Windows.Core.Object) From {Window("Me", "System.Windows.Forms.Form"), Window("Page2", "CyvoLio.SZC.WPFDesigner.Page")}
        Dim controls As New List(Of CyvoLio.Plugins4.Windows.Core.Object) From {
            Control("Me.Video1", "CyvoLio.SZC.WPFDesigner.Controls.MediaElement"), Control("Me.Label1", "System.Windows.Forms.Label")}
        Dim settings As New List(Of Parametre) From {New Parametre With {.Name = "Langue"}, New Parametre With {.Name = "Historique", .Array = True}}
        Return New Tools(variables, windows, controls, settings, "Projet", "Form1.vb", "Main")
    End Function

    Private Function Window(fullName As String, baseType As String) As CyvoLio.Plugins4.Windows.Core.Object
        Dim type As New CodeTypeDeclaration(fullName)
        type.BaseTypes.Add(baseType)
        Return New CyvoLio.Plugins4.Windows.Core.Object(fullName, type, GetType(CodeTypeDeclaration), fullName & ".vb")
    End Function

    Private Function Control(fullName As String, type As String) As CyvoLio.Plugins4.Windows.Core.Object
        Return New CyvoLio.Plugins4.Windows.Core.Object(fullName, New CodeMemberField(type, fullName), GetType(CodeMemberField))
    End Function

    ''' <summary>The VB text of the code an action gives.</summary>
    Public Function VB(code As CodeObject) As String
        Dim writer As New IO.StringWriter
        Dim provider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
        If TypeOf code Is CodeStatement Then
            provider.GenerateCodeFromStatement(DirectCast(code, CodeStatement), writer, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            provider.GenerateCodeFromExpression(DirectCast(code, CodeExpression), writer, New CodeDom.Compiler.CodeGeneratorOptions)
        End If
        Return writer.ToString().Trim()
    End Function

End Module

''' <summary>Drives the dialogs as a user would.</summary>
Public Module Dialogs

    ''' <summary>
    ''' Calls open, which shows a modal dialog of type T, and runs withDialog on that dialog once it shows.
    ''' </summary>
    Public Function Drive(Of T As Form)(open As Func(Of Boolean), withDialog As Action(Of T)) As Boolean
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If shown Is Nothing Then Return
                                   timer.Stop()
                                   withDialog(shown)
                               End Sub
        timer.Start()
        Try
            Return open()
        Finally
            timer.Dispose()
        End Try
    End Function

    ''' <summary>The control of that name on the form, however deep.</summary>
    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Click(parent As Control, buttonName As String)
        Find(Of Button)(parent, buttonName).PerformClick()
    End Sub

    ''' <summary>Runs body, closing (and collecting the texts of) the message boxes it shows: Mono's MessageBoxForm keeps its text in msgbox_text.</summary>
    Public Function Messages(body As System.Action) As List(Of String)
        Dim shown As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso Not TypeOf f Is ActionForm).ToList()
                                           shown.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            body()
        End Using
        Return shown
    End Function

    ''' <summary>Clicks OK and closes the message box it shows; gives its message, or Nothing.</summary>
    Public Function RefusedOK(dialog As Form) As String
        Return Messages(Sub() Click(dialog, "OK_Button")).FirstOrDefault()
    End Function

    ''' <summary>Raises the control's Click, as a mouse click does.</summary>
    Public Sub RaiseClick(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

End Module

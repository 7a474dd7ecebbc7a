Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.WinRTPlugin

Public Class WinRTPluginTests

    ''' <summary>
    ''' Assembly that holds every WinRT action type; NewAction looks up types by name in it, and the
    ''' ClassCode resources are read from its manifest.
    ''' </summary>
    Private Shared ReadOnly Plugin As Reflection.Assembly = GetType(Afficher_Un_Message).Assembly
    ''' <summary>
    ''' The thirteen action type names. The loops in CustomCode_ReplacesTheCall and
    ''' ResolveError_StripsArrayVariables run through this list, so an action added to the plugin is
    ''' only covered there once its name is listed here.
    ''' </summary>
    Private Shared ReadOnly Names As String() = {"Afficher_Un_Message", "Ajouter_Commande_Volet", "Determiner_Fichier_Existe_WinRT", "MediaElement_Play", "MediaElement_Pause",
        "MediaElement_Stop", "Naviguer_Page", "Ouvrir_URL_Navigateur", "Partager_HTML", "Partager_Image", "Partager_Texte", "Partager_URL", "Telecharger_Fichier"}

    ''' <summary>
    ''' Builds the action from the namespace prefix plus the short name. A name the assembly lacks
    ''' makes GetType return Nothing, and Activator.CreateInstance then throws.
    ''' </summary>
    Private Shared Function NewAction(name As String, tools As Tools) As Action
        Dim action = DirectCast(Activator.CreateInstance(Plugin.GetType("CyvoLio.WinRTPlugin." & name)), Action)
        ' Tools is set before the action is returned because Main, Modify, GetVBCode and
        ' ResolveError all read the project through it.
        action.Tools = tools
        Return action
    End Function

    ''' <summary>A project whose current function is handler in document.</summary>
    Private Shared Function At(document As String, handler As String) As Tools
        ' The same empty list is passed for both object lists. The document argument is what
        ' GetCurrentDocumentName reports, which ShareAndCommandActions_OpenOnlyInTheirHandler
        ' checks against "ApplicationEvents".
        Dim none As New List(Of CyvoLio.Plugins4.Windows.Core.Object)
        Return New Tools(New List(Of Variable), none, none, New List(Of Parametre), "Projet", document, handler)
    End Function

    ''' <summary>W1-W13: the code each action emits (Mono writes a call with no argument without parentheses), and the ClassCode module that defines what it calls.</summary>
    <Theory>
    <InlineData("Afficher_Un_Message", "Titre|Bonjour %(VARIABLE=texte)%|Oui;Non|nombre", True, "nombre = Await CyvoLio_WinRTPlugin.ShowMessageSync(""Bonjour "" & texte, ""Titre"", ""Oui;Non"")")>
    <InlineData("Afficher_Un_Message", "Titre|Salut|OK|", False, "CyvoLio_WinRTPlugin.ShowMessageSync(""Salut"", ""Titre"", ""OK"")")>
    <InlineData("Ajouter_Commande_Volet", "Aide|OnAide", False, "e.Request.ApplicationCommands.Add(New Windows.UI.ApplicationSettings.SettingsCommand(""Aide"", ""Aide"", AddressOf OnAide))")>
    <InlineData("Determiner_Fichier_Existe_WinRT", "a.txt|nombre", True, "nombre = Await CyvoLio_WinRTPlugin.FileExists(""a.txt"")")>
    <InlineData("Determiner_Fichier_Existe_WinRT", "a.txt|nombre", False, "nombre = CyvoLio_WinRTPlugin.FileExists(""a.txt"")")>
    <InlineData("MediaElement_Play", "Me.Video1", False, "Me.Video1.Play")>
    <InlineData("MediaElement_Pause", "Page2.Video1", False, "Page2.Video1.Pause")>
    <InlineData("MediaElement_Stop", "Me.Video1", False, "Me.Video1.Stop")>
    <InlineData("Naviguer_Page", "Page2|nombre|42|42|2", False, "nombre = Me.Frame.Navigate(GetType(Page2), 42)")>
    <InlineData("Ouvrir_URL_Navigateur", "http://a.fr/|", True, "Await Windows.System.Launcher.LaunchUriAsync(New System.URI(""http://a.fr/""))")>
    <InlineData("Partager_HTML", "<b>%(VARIABLE=texte)%</b>", False, "e.Request.Data.SetHtmlFormat(""<b>"" & texte & ""</b>"")")>
    <InlineData("Partager_Image", "a.png", True, "e = Await CyvoLio_WinRTPlugin.ShareImage(e, ""a.png"")")>
    <InlineData("Partager_Image", "a.png", False, "e = CyvoLio_WinRTPlugin.ShareImage(e, ""a.png"")")>
    <InlineData("Partager_Texte", "Salut", True, "e = Await CyvoLio_WinRTPlugin.ShareText(e, ""Salut"")")>
    <InlineData("Partager_Texte", "Salut", False, "e = CyvoLio_WinRTPlugin.ShareText(e, ""Salut"")")>
    <InlineData("Partager_URL", "http://a.fr/", False, "e.Request.Data.SetUri(New Uri(""http://a.fr/""))")>
    <InlineData("Telecharger_Fichier", "http://a.fr/f.txt|f.txt|nombre", True, "nombre = Await CyvoLio_WinRTPlugin.DownloadFileSync(""http://a.fr/f.txt"", ""f.txt"")")>
    <InlineData("Telecharger_Fichier", "http://a.fr/f.txt|f.txt|", False, "CyvoLio_WinRTPlugin.DownloadFileSync(""http://a.fr/f.txt"", ""f.txt"")")>
    Public Sub Actions_EmitTheirCall(name As String, params As String, isAsync As Boolean, expected As String)
        Dim action = NewAction(name, NewTools())
        ' Segments map in order to Param1, Param2 and so on. A trailing "|" leaves an empty last
        ' value: "Titre|Salut|OK|" sets Param4 to "", and that case expects the call with no
        ' assignment.
        Dim values = params.Split("|"c)
        For i = 0 To values.Length - 1
            ' CallByName with CallType.Let sets ParamN by name, so each case supplies only as many
            ' parameters as its action uses.
            CallByName(action, "Param" & (i + 1), CallType.Let, values(i))
        Next
        ' IsAsync adds or drops the Await. The paired Determiner_Fichier_Existe_WinRT,
        ' Partager_Image and Partager_Texte cases differ only in this flag.
        action.IsAsync = isAsync
        Assert.Equal(expected, VB(action.GetVBCode(True)))
        Assert.False(String.IsNullOrEmpty(action.DisplayName))

        ' Takes the member called on the module, such as "FileExists" from "nombre = Await
        ' CyvoLio_WinRTPlugin.FileExists(""a.txt"")". For MediaElement_Play there is no match, and
        ' the group's Value is "".
        Dim called = Text.RegularExpressions.Regex.Match(expected, "CyvoLio_WinRTPlugin\.(\w+)\(").Groups(1).Value
        ' An action must carry ClassCode exactly when its code calls into the CyvoLio_WinRTPlugin
        ' module, and must have none otherwise.
        Assert.Equal(called <> "", action.ClassCode IsNot Nothing)
        If called <> "" Then
            ' ClassCode is a manifest resource name in the plugin assembly. An unknown name makes
            ' GetManifestResourceStream return Nothing, and the StreamReader constructor then
            ' throws.
            Using module_ As New IO.StreamReader(Plugin.GetManifestResourceStream(action.ClassCode))
                Dim source = module_.ReadToEnd()
                Assert.Contains("Partial Public Module CyvoLio_WinRTPlugin", source)
                ' The leading space and the trailing "(" make only a declaration of exactly that
                ' name match, not a longer name that starts with it.
                Assert.Contains(" Function " & called & "(", source)
            End Using
        End If
    End Sub

    <Fact>
    Public Sub ShareAndCommandActions_OpenOnlyInTheirHandler()
        ' Default tools name no handler, so every action tried here is expected to refuse to open.
        Dim elsewhere = NewTools()
        For Each name In {"Partager_HTML", "Partager_Image", "Partager_Texte", "Partager_URL", "Ajouter_Commande_Volet"}
            ' The settings-command action belongs in OnCommandsRequested, and every share action
            ' belongs in OnShareRequested.
            Dim handler = If(name = "Ajouter_Commande_Volet", "OnCommandsRequested", "OnShareRequested")
            ' Each action is tried in three places: no handler, inside its handler in Form1.vb,
            ' and inside its handler in ApplicationEvents.
            For Each place In {elsewhere, At("Form1.vb", handler), At("ApplicationEvents", handler)}
                Dim action = NewAction(name, place)
                Dim kept = True, opened = False
                ' The form callback runs only if the form actually opens, so opened records that.
                ' Cancel then closes the form, and Main returns False whether it was refused or
                ' cancelled. The first captured message is the refusal text.
                Dim message = Messages(Sub() kept = Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                                                   opened = True
                                                                                                   Click(f, "Cancel_Button")
                                                                                               End Sub)).FirstOrDefault()
                ' Share actions open inside their handler in either document.
                ' Ajouter_Commande_Volet opens only in ApplicationEvents. For example, it is
                ' refused in Form1.vb, and the message must then name OnCommandsRequested.
                Dim allowed = place IsNot elsewhere AndAlso (handler = "OnShareRequested" OrElse place.GetCurrentDocumentName() = "ApplicationEvents")
                Assert.False(kept)
                Assert.Equal(allowed, opened)
                If Not allowed Then Assert.Contains(handler, message)
            Next
        Next
    End Sub

    <Fact>
    Public Sub CustomCode_ReplacesTheCall_AndNothingIsEmittedOutsideAFunction()
        Dim tools = NewTools()
        For Each name In Names
            Dim action = NewAction(name, tools)
            ' The same two values go to every action whatever its parameters mean. Only the
            ' existence of parameters matters here.
            action.Param1 = "Me.Video1"
            action.Param2 = "nombre"
            ' With False, meaning outside a function, no statement is produced even though
            ' parameters are set.
            Assert.Null(action.GetVBCode(False))
            action.UseCustomVBCode = True
            action.CustomVBCode = New CodeDom.CodeSnippetStatement("texte = ""perso""")
            ' Assert.Same requires the very CustomVBCode object, so the custom statement is handed
            ' back as it is rather than regenerated.
            Assert.Same(action.CustomVBCode, action.GetVBCode(True))
        Next
    End Sub

    <Fact>
    Public Sub ResolveError_StripsArrayVariables_AndExplains()
        Dim tools = NewTools()
        ' The MediaElement actions are left out of the array-stripping loop. MediaElement_Stop is
        ' checked on its own at the end.
        For Each name In Names.Where(Function(n) Not n.StartsWith("MediaElement_"))
            Dim action = NewAction(name, tools)
            ' Each %(VARIABLE=liste)% token is removed and the rest is kept. "a" +
            ' "b%(VARIABLE=texte)%" becomes "ab%(VARIABLE=texte)%".
            action.Param1 = "a%(VARIABLE=liste)%b%(VARIABLE=texte)%"
            action.Param2 = "%(VARIABLE=liste)%"
            Dim arrayUsed As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30452"}
            ' True from ResolveError means the action changed its own parameters to resolve the
            ' error. The action name is passed as the failure label.
            Assert.True(action.ResolveError(arrayUsed, EventArgs.Empty), name)
            Assert.Equal("ab%(VARIABLE=texte)%", action.Param1)
            ' A Param2 made only of the array token becomes a single space, not "". The Partager_
            ' actions are not checked for it.
            If Not name.StartsWith("Partager_") Then Assert.Equal(" ", action.Param2)
            ' Once the result variable is blanked, these two actions must not emit code that
            ' begins with "=".
            If name = "Naviguer_Page" OrElse name = "Ouvrir_URL_Navigateur" Then Assert.False(VB(action.GetVBCode(True)).StartsWith("="), name)
            Assert.False(String.IsNullOrEmpty(arrayUsed.ErrorExplain) OrElse String.IsNullOrEmpty(arrayUsed.ErrorSolutionExplain), name)
        Next
        ' Nine actions whose parameters are left unset. Their explanation must still be filled and
        ' must not quote an empty name between «  ».
        For Each name In {"Afficher_Un_Message", "Ajouter_Commande_Volet", "Naviguer_Page", "Ouvrir_URL_Navigateur", "Partager_HTML", "Partager_Image", "Partager_Texte", "Partager_URL", "Telecharger_Fichier"}
            Dim undeclared As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30451"}
            Assert.True(NewAction(name, tools).ResolveError(undeclared, EventArgs.Empty), name)
            Assert.DoesNotContain("«  »", undeclared.ErrorExplain)
            Assert.False(String.IsNullOrEmpty(undeclared.ErrorExplain), name)
        Next
        ' An unknown control name cannot be repaired by the action. ResolveError returns False,
        ' but the explanation must still name Me.Video9.
        Dim stop_ = NewAction("MediaElement_Stop", tools)
        stop_.Param1 = "Me.Video9"
        Dim unknown As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30456"}
        Assert.False(stop_.ResolveError(unknown, EventArgs.Empty))
        Assert.Contains("Me.Video9", unknown.ErrorExplain)
    End Sub

    <Fact>
    Public Sub Forms_RefuseAnEmptyRequiredField()
        ' This place lets Partager_Image open. Ajouter_Commande_Volet gets ApplicationEvents with
        ' OnCommandsRequested because Form1.vb would refuse it.
        Dim share = At("ApplicationEvents", "OnShareRequested")
        Dim tools = NewTools()
        For Each action In {NewAction("Afficher_Un_Message", tools), NewAction("Telecharger_Fichier", tools), NewAction("MediaElement_Stop", tools),
                            NewAction("Naviguer_Page", tools), NewAction("Partager_Image", share), NewAction("Ajouter_Commande_Volet", At("ApplicationEvents", "OnCommandsRequested"))}
            Dim message As String = Nothing, stayedOpen As Boolean
            Assert.False(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                         ' Every text box in Controls_Panel is emptied.
                                                                         ' Single throws unless exactly one control of that
                                                                         ' name is found in the form.
                                                                         For Each box In f.Controls.Find("Controls_Panel", True).Single().Controls.OfType(Of ActionTextBox)()
                                                                             box.Text = ""
                                                                         Next
                                                                         ' The refusal message must be non-empty, and the
                                                                         ' form must still be visible after OK is refused.
                                                                         message = RefusedOK(f)
                                                                         stayedOpen = f.Visible
                                                                         Click(f, "Cancel_Button")
                                                                     End Sub))
            Assert.False(String.IsNullOrEmpty(message), action.GetType().Name)
            Assert.True(stayedOpen)
            ' Neither a refused OK nor Cancel writes the fields back, so Param1 stays Nothing.
            Assert.Null(action.Param1)
        Next
    End Sub

    <Fact>
    Public Sub UrlForms_ReadBackALiteralAddress_AndLeaveAComputedOneAsItIs()
        ' Pairs of action name and the name of its address box, since the two forms name that box
        ' differently.
        For Each form In {({"Partager_URL", "ActionTextBox1"}), ({"Ouvrir_URL_Navigateur", "Titre_ActionTextBox"})}
            Dim action = NewAction(form(0), At("ApplicationEvents", "OnShareRequested"))
            action.Param1 = "https://exemple.fr/%(VARIABLE=nombre)%"
            Dim failure As Exception = Nothing, kept As String = Nothing, literal As String = Nothing
            Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                              ' Exceptions are caught here so Cancel still closes
                                                              ' the form. The failure is then asserted to be
                                                              ' Nothing after Drive returns.
                                                              Try
                                                                  Dim field = Find(Of ActionTextBox)(f, form(1))
                                                                  Click(f, "ShowCode_Button")
                                                                  Click(f, "RefreshCode_Button")
                                                                  field.Text = "autre"
                                                                  ' The code holds a computed address, so parsing must
                                                                  ' leave the edited field as "autre" instead of
                                                                  ' overwriting it.
                                                                  Click(f, "ParseCode_Button")
                                                                  kept = field.Text
                                                                  f.CodeEditor_Text = f.CodeEditor_Text.Replace("""https://exemple.fr/"" & nombre", """https://exemple.fr/a""")
                                                                  Click(f, "ParseCode_Button")
                                                                  literal = field.Text
                                                              Catch e As Exception
                                                                  failure = e
                                                              End Try
                                                              Click(f, "Cancel_Button")
                                                          End Sub)
            Assert.Null(failure)
            Assert.Equal({"autre", "https://exemple.fr/a"}, {kept, literal})
        Next
    End Sub

    <Fact>
    Public Sub TelechargerFichier_KeepsItsFieldsThroughAddAndEdit_AndParsesItsCodeBack()
        Dim action As New Telecharger_Fichier With {.Tools = NewTools()}
        Assert.True(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                    ' The file-name field is never filled, so the
                                                                    ' "File.txt" checked below comes from the form
                                                                    ' itself.
                                                                    Find(Of ActionTextBox)(f, "Adresse_ActionTextBox").Text = "http://a.fr/%(VARIABLE=texte)%"
                                                                    Find(Of VariablesComboBox)(f, "VariablesComboBox1").SetSelectedVariableName("nombre")
                                                                    ' Unchecking Async is what leaves IsAsync False
                                                                    ' after OK.
                                                                    f.Async_CheckBox_Checked = False
                                                                    Click(f, "OK_Button")
                                                                End Sub))
        Assert.Equal({"http://a.fr/%(VARIABLE=texte)%", "File.txt", "nombre"}, {action.Param1, action.Param2, action.Param3})
        Assert.False(action.IsAsync)
        Dim shown As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                                      Click(f, "ShowCode_Button")
                                                                      Click(f, "RefreshCode_Button")
                                                                      ' The refreshed editor text is compared below with
                                                                      ' GetVBCode(True) of a fresh action holding the same
                                                                      ' three parameters.
                                                                      shown = f.CodeEditor_Text.Trim()
                                                                      ' The hand-written call is parsed back into the
                                                                      ' fields: address to Param1, file name to Param2,
                                                                      ' result variable texte to Param3.
                                                                      f.CodeEditor_Text = "texte = CyvoLio_WinRTPlugin.DownloadFileSync(""http://b.fr/g"", ""g.txt"")"
                                                                      Click(f, "ParseCode_Button")
                                                                      Click(f, "OK_Button")
                                                                  End Sub))
        Assert.Equal(VB(New Telecharger_Fichier With {.Tools = NewTools(), .Param1 = "http://a.fr/%(VARIABLE=texte)%", .Param2 = "File.txt", .Param3 = "nombre"}.GetVBCode(True)), shown)
        Assert.Equal({"http://b.fr/g", "g.txt", "texte"}, {action.Param1, action.Param2, action.Param3})

        ' The share forms read back the "e = …" their refresh writes; Naviguer_Page keeps the value's kind.
        For Each name In {"Partager_Image", "Partager_Texte"}
            Dim share = NewAction(name, NewTools())
            share.Param1 = "x.png"
            Assert.True(Drive(Of ActionForm)(AddressOf share.Modify, Sub(f)
                                                                         Click(f, "ShowCode_Button")
                                                                         Click(f, "RefreshCode_Button")
                                                                         ' After the refresh, the editor holds e =
                                                                         ' …("x.png"). Parsing must restore "x.png" over the
                                                                         ' typed "autre".
                                                                         Find(Of ActionTextBox)(f, "ActionTextBox1").Text = "autre"
                                                                         Click(f, "ParseCode_Button")
                                                                         Click(f, "OK_Button")
                                                                     End Sub))
            Assert.Equal("x.png", share.Param1)
        Next
        ' Param5 holds the value kind as the integer of ValueEdit.ValueType written as a string.
        ' Param3 and Param4 both hold the value, as in the "Page2|nombre|42|42|2" case.
        Dim navigate As New Naviguer_Page With {.Tools = NewTools(), .Param1 = "Page2", .Param3 = "42", .Param4 = "42", .Param5 = CStr(CInt(ValueEdit.ValueType.Number))}
        Dim kind As ValueEdit.ValueType
        Assert.True(Drive(Of ActionForm)(AddressOf navigate.Modify, Sub(f)
                                                                        ' Opening the form must set ValueEdit1 to Number,
                                                                        ' and OK must write Param3 to Param5 back unchanged.
                                                                        kind = Find(Of ValueEdit)(f, "ValueEdit1").Editor
                                                                        Click(f, "OK_Button")
                                                                    End Sub))
        Assert.Equal(ValueEdit.ValueType.Number, kind)
        Assert.Equal({"42", "42", CStr(CInt(ValueEdit.ValueType.Number))}, {navigate.Param3, navigate.Param4, navigate.Param5})
    End Sub

End Class

' Stand-in for the visual programming tool that loads the plug-ins (not in this repository): the
' least of its part, not the tool's own code. It reads the current project from project.txt (beside
' it), hands it to the actions as Tools, sets their language to French (Other.CurrentCulture), does with
' one action what the tool does: shows it in the toolbox, drops it into a diagram (Main), edits it
' (Modify), takes its code (GetVBCode) and its ClassCode module, and reports a build error to it
' (ResolveError).
'
'   CyvoLio.Host.exe [--ok] [--out <folder>] [<plug-in>.dll ...] <command>
'     list                                              the actions of the plug-ins: the toolbox
'     add <ActionClass>                                 Main(), then on OK its parameters and code
'     edit <ActionClass> [ParamN=value ...]             the same through Modify(), from saved parameters
'     error <ActionClass> <ErrorNumber> "<message>" [ParamN=value ...]   ResolveError()
'   --ok: presses the dialog's OK once it shows; --out: where the
'   code and the ClassCode module are written (default "out"). Without .dll paths, the plug-ins
'   001, 003 and 004 are loaded from their build output; a missing one is skipped.
Module Program

    Private ReadOnly DefaultPlugins As String() = {
        "001_CyvoLioXMLPlugin/src/bin/Debug/net48/CyvoLio.XMLPlugin.dll",
        "003_CyvoLioPostgreSQLPlugin/src/bin/Debug/net48/CyvoLio.PostgreSQLPlugin.dll",
        "004_CyvoLioWinRTPlugin/src/bin/Debug/net48/CyvoLio.WinRTPlugin.dll"}

    <STAThread>
    Function Main(args As String()) As Integer
        Dim words = args.ToList()
        Dim pressOK = words.Remove("--ok"), outFolder = "out"
        Dim i = words.IndexOf("--out")
        If i >= 0 Then outFolder = words(i + 1) : words.RemoveRange(i, 2)
        Dim dlls = words.Where(Function(w) w.EndsWith(".dll", StringComparison.OrdinalIgnoreCase)).ToList()
        words.RemoveAll(Function(w) dlls.Contains(w))
        Dim root = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../..")
        If dlls.Count = 0 Then dlls = DefaultPlugins.Select(Function(p) Path.GetFullPath(Path.Combine(root, p))).ToList()

        ' Every action's constructor reads the culture: the texts are French. The tool, a WinForms
        ' program, draws its controls with visual styles (the variable picker's groups need them).
        Plugins4.Other.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Application.EnableVisualStyles()

        Dim actions As New List(Of Type)
        For Each dll In dlls
            If Not File.Exists(dll) Then Console.WriteLine("Plug-in not built, skipped: " & dll) : Continue For
            actions.AddRange(TypesOf(Assembly.LoadFrom(dll)).Where(Function(t) t.IsPublic AndAlso t.IsSubclassOf(GetType(Plugins4.Action)) AndAlso
                                 Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing))
        Next

        If words.Count = 1 AndAlso words(0) = "list" Then
            For Each t In actions
                Dim listed = CType(Activator.CreateInstance(t), Plugins4.Action)
                Console.WriteLine($"{listed.Category} | {listed.DisplayName} ({t.Name}) | {listed.Description}")
            Next
            Return 0
        End If
        If words.Count < If(words.FirstOrDefault() = "error", 4, 2) OrElse Not {"add", "edit", "error"}.Contains(words(0)) Then
            Console.WriteLine("Commands: list | add <ActionClass> | edit <ActionClass> [ParamN=value ...] | error <ActionClass> <ErrorNumber> ""<message>"" [ParamN=value ...]")
            Return 2
        End If
        Dim actionType = actions.FirstOrDefault(Function(t) t.Name = words(1))
        If actionType Is Nothing Then Console.WriteLine("No action " & words(1) & " in the loaded plug-ins.") : Return 2

        Dim action = CType(Activator.CreateInstance(actionType), Plugins4.Action)
        action.Tools = ReadProject(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "project.txt"))
        ' The parameters as a saved diagram holds them.
        For Each param In words.Skip(If(words(0) = "error", 4, 2))
            Dim pair = param.Split({"="c}, 2)
            CallByName(action, pair(0), CallType.Set, pair(1))
        Next

        If words(0) = "error" Then
            Dim buildError As New SZVB.Projet.Erreur With {.Type = SZVB.Projet.Erreur.ErrorType.Error, .ErrorNumber = words(2), .ErrorText = words(3)}
            Dim resolved = action.ResolveError(buildError, EventArgs.Empty)
            Console.WriteLine("ErrorExplain: " & buildError.ErrorExplain)
            Console.WriteLine("ErrorSolutionExplain: " & buildError.ErrorSolutionExplain)
            Console.WriteLine("Resolved: " & resolved)
            For Each variable In action.Tools.GetCurrentProjectVariableList()
                Console.WriteLine($"Variable: {variable.Name}{If(variable.Array, " (array)", "")}{If(variable.Group <> "", " [" & variable.Group & "]", "")}")
            Next
            Return 0
        End If

        Dim show As Func(Of Boolean) = If(words(0) = "add", New Func(Of Boolean)(AddressOf action.Main), New Func(Of Boolean)(AddressOf action.Modify))
        If Not If(pressOK, PressingOK(show), show()) Then Console.WriteLine("Cancelled.") : Return 1
        For n = 1 To 8
            Console.WriteLine($"Param{n} = {CallByName(action, "Param" & n, CallType.Get)}")
        Next
        Dim code = VB(action.GetVBCode(True))
        Console.WriteLine("GetVBCode(True):" & vbLf & code)
        Console.WriteLine("ClassCode: " & action.ClassCode)
        Console.WriteLine("References: " & String.Join("; ", action.References))
        Directory.CreateDirectory(outFolder)
        File.WriteAllText(Path.Combine(outFolder, actionType.Name & ".vb"), code & vbLf)
        If action.ClassCode <> "" Then
            ' The module is an embedded resource of the plug-in named exactly as ClassCode.
            Using stream = actionType.Assembly.GetManifestResourceStream(action.ClassCode)
                If stream Is Nothing Then Console.WriteLine("No resource " & action.ClassCode & " in " & actionType.Assembly.GetName().Name) : Return 1
                Using target = File.Create(Path.Combine(outFolder, action.ClassCode))
                    stream.CopyTo(target)
                End Using
            End Using
        End If
        Console.WriteLine("Written to " & Path.GetFullPath(outFolder))
        Return 0
    End Function

    ''' <summary>The types of a plug-in that load: its WPF designer views do not under Mono.</summary>
    Private Function TypesOf(plugin As Assembly) As IEnumerable(Of Type)
        Try
            Return plugin.GetTypes()
        Catch e As ReflectionTypeLoadException
            Return e.Types.Where(Function(t) t IsNot Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Reads the project file: one item a line, "#" starts a comment; variable name [array] [group],
    ''' window fullName type, control fullName type, setting name [array], title/document/function text.
    ''' </summary>
    Private Function ReadProject(fileName As String) As Plugins4.Tools
        Dim variables As New List(Of SZVB.Projet.Variable), settings As New List(Of SZVB.Projet.Parametre)
        Dim windows As New List(Of Plugins4.Windows.Core.Object), controls As New List(Of Plugins4.Windows.Core.Object)
        Dim texts As New Dictionary(Of String, String)
        For Each line In File.ReadAllLines(fileName).Select(Function(l) l.Trim()).Where(Function(l) l <> "" AndAlso Not l.StartsWith("#"))
            Dim f = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim isArray = f.Length > 2 AndAlso f(2) = "array"
            Select Case f(0)
                Case "variable"
                    Dim group = String.Join(" ", f.Skip(If(isArray, 3, 2)))
                    variables.Add(New SZVB.Projet.Variable(f(1), isArray, Nothing, If(group = "", Nothing, group), False))
                Case "window"
                    Dim declaration As New CodeTypeDeclaration(f(1))
                    declaration.BaseTypes.Add(f(2))
                    windows.Add(New Plugins4.Windows.Core.Object(f(1), declaration, GetType(CodeTypeDeclaration), f(1) & ".vb"))
                Case "control"
                    controls.Add(New Plugins4.Windows.Core.Object(f(1), New CodeMemberField(f(2), f(1).Substring(f(1).LastIndexOf("."c) + 1)), GetType(CodeMemberField)))
                Case "setting"
                    settings.Add(New SZVB.Projet.Parametre With {.Name = f(1), .Array = isArray})
                Case Else
                    texts(f(0)) = String.Join(" ", f.Skip(1))
            End Select
        Next
        Return New Plugins4.Tools(variables, windows, controls, settings, texts("title"), texts("document"), texts("function"))
    End Function

    ''' <summary>
    ''' Runs show, pressing the dialog's OK once it shows. A message box (a Form under Mono: a refusal,
    ''' or the action refusing its place) is printed and closed; a dialog still open after OK is cancelled.
    ''' </summary>
    Private Function PressingOK(show As Func(Of Boolean)) As Boolean
        Dim pressed = False
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not TypeOf f Is Plugins4.ActionForm)
                    If box IsNot Nothing Then Console.WriteLine("Message: " & MessageOf(box)) : box.Close() : Return
                    Dim dialog = Application.OpenForms.OfType(Of Plugins4.ActionForm)().FirstOrDefault(Function(f) f.Visible)
                    If dialog Is Nothing Then Return
                    Dim button = If(pressed, "Cancel_Button", "OK_Button")
                    pressed = True
                    ' Clicked from the message loop, so that a message box it opens lets this timer run on.
                    dialog.BeginInvoke(New MethodInvoker(Sub() CType(dialog.Controls.Find(button, True)(0), Button).PerformClick()))
                End Sub
            timer.Start()
            Return show()
        End Using
    End Function

    ''' <summary>The text of a Mono message box, else its title.</summary>
    Private Function MessageOf(box As Form) As String
        Dim field = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field?.GetValue(box), box.Text)
    End Function

    ''' <summary>The VB text of an action's code (a statement or an expression).</summary>
    Private Function VB(code As CodeObject) As String
        Dim writer As New StringWriter, provider As New Microsoft.VisualBasic.VBCodeProvider, options As New System.CodeDom.Compiler.CodeGeneratorOptions
        If TypeOf code Is CodeStatement Then
            provider.GenerateCodeFromStatement(code, writer, options)
        ElseIf TypeOf code Is CodeExpression Then
            provider.GenerateCodeFromExpression(code, writer, options)
        End If
        Return writer.ToString().Trim()
    End Function

End Module

Imports CyvoLio.Plugins4
Imports CyvoLio.PostgreSQLPlugin
Imports CyvoLio.SZVB.Projet

''' <summary>The nineteen 003 actions as the host joins them: dialogs, generated calls, error help.</summary>
Public Class PostgreSQLActionsTests

    ' Action, its saved parameters ("~" between them), the parameter holding an optional result
    ' variable ("" when the variable is required), and the call the runtime module expects.
    Public Shared ReadOnly Calls As String()() = {
        New String() {"Se_connecter_serveur_PostgreSQL", "Param2=localhost~Param3=5432~Param4=secret~Param5=base~Param6=True~Param7=texte~Param8=postgres", "Param7", "texte = CyvoLio_PostgreSQLPlugin.Connect_PostgreSQL(""localhost"", ""5432"", ""secret"", ""base"", ""postgres"", true)"},
        New String() {"Se_deconnecter_serveur_PostgreSQL", "Param1=texte", "Param1", "texte = CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()"},
        New String() {"Statut_PostgreSQL", "Param1=texte", "", "texte = CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL()"},
        New String() {"Creer_Base_de_Donnees_PostgreSQL", "Param1=texte~Param2=base", "Param1", "texte = CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(""base"")"},
        New String() {"Changer_Base_de_Donnees_PostgreSQL", "Param1=texte~Param2=base", "Param1", "texte = CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(""base"")"},
        New String() {"Liste_Base_de_Donnees_PostgreSQL", "Param1=liste", "", "liste = CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL()"},
        New String() {"Liste_Table_Base_de_Donnees_PostgreSQL", "Param1=liste~Param2=public", "", "liste = CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(""public"")"},
        New String() {"Creer_Table_PostgreSQL", "Param1=clients~Param2=texte~Param3=id|BIGINT;nom|TEXT", "Param2", "texte = CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(""clients"", New System.Collections.Generic.List(Of String)({""id"", ""nom""}), New System.Collections.Generic.List(Of String)({""BIGINT"", ""TEXT""}))"},
        New String() {"Supprimer_Table_PostgreSQL", "Param1=texte~Param2=clients", "Param1", "texte = CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL(""clients"")"},
        New String() {"Renommer_Table_PostgreSQL", "Param1=texte~Param2=clients~Param3=acheteurs", "Param1", "texte = CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL(""clients"", ""acheteurs"")"},
        New String() {"Ajouter_Colonne_PostgreSQL", "Param1=texte~Param2=clients~Param3=ville~Param4=NVARCHAR", "Param1", "texte = CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL(""clients"", ""ville"", ""NVARCHAR"")"},
        New String() {"Liste_Colonnes_Table_PostgreSQL", "Param1=liste~Param2=clients", "", "liste = CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL(""clients"")"},
        New String() {"Nombre_Colonnes_Table_PostgreSQL", "Param1=nombre~Param2=clients", "", "nombre = CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL(""clients"")"},
        New String() {"Nombre_Elements_Table_PostgreSQL", "Param1=nombre~Param2=clients", "", "nombre = CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL(""clients"")"},
        New String() {"Ajouter_Ligne_Table_PostgreSQL", "Param1=clients~Param2=texte~Param3=1~Param4=Paul;%(VARIABLE=nombre)%", "Param2", "texte = CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL(""clients"", 1, New System.Collections.Generic.List(Of Object)({""Paul"", nombre}))"},
        New String() {"Modifier_Ligne_Table_PostgreSQL", "Param1=texte~Param2=clients~Param3=2~Param4=nom~Param5=""Jean""", "Param1", "texte = CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL(""clients"", 2, ""nom"", ""Jean"")"},
        New String() {"Supprimer_Ligne_Table_PostgreSQL", "Param1=texte~Param2=clients~Param3=2", "Param1", "texte = CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(""clients"", 2)"},
        New String() {"Obtenir_Cellule_Table_PostgreSQL", "Param1=texte~Param2=clients~Param3=2~Param4=nom", "", "texte = CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL(""clients"", ""nom"", 2)"},
        New String() {"Requete_PostgreSQL", "Param1=liste~Param2=SELECT * FROM clients", "Param1", "liste = CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL(""SELECT * FROM clients"")"}}

    ''' <summary>A new action of that name, its parameters set as a saved diagram holds them.</summary>
    Private Shared Function Saved(name As String, params As String, tools As Tools) As Action
        ' Looks the type up by name in the assembly that defines Statut_PostgreSQL. For an unknown
        ' name GetType returns Nothing, and CreateInstance then throws.
        Dim action = DirectCast(Activator.CreateInstance(GetType(Statut_PostgreSQL).Assembly.GetType("CyvoLio.PostgreSQLPlugin." & name)), Action)
        action.Tools = tools
        ' Empty pieces are dropped, so a params string of "" sets nothing. Each piece splits at
        ' its first "=" only, so "Param2=SELECT * FROM clients" keeps its value whole. A piece
        ' with no "=" makes pair(1) throw.
        For Each pair In params.Split("~"c).Where(Function(p) p <> "").Select(Function(p) p.Split({"="c}, 2))
            ' Sets the property through late binding by name. The value is always passed as a
            ' String, for example "True" for Param6.
            CallByName(action, pair(0), CallType.Set, pair(1))
        Next
        Return action
    End Function

    <Theory>
    <MemberData(NameOf(Calls))>
    Public Sub EachAction_EmitsTheCallTheModuleExpects(name As String, params As String, result As String, expected As String)
        Assert.Equal(expected, VB(Saved(name, params, NewTools()).GetVBCode(True)))
    End Sub

    <Fact>
    Public Sub WithoutResultVariable_TheCallIsBare_AndOutsideAFunctionNothing_AndCustomCodeWins()
        Dim tools = NewTools()
        For Each entry In Calls
            Dim action = Saved(entry(0), entry(1), tools)
            ' Every action returns Nothing from GetVBCode(False).
            Assert.Null(action.GetVBCode(False))
            ' Only rows that name an optional result parameter clear it. The required ones keep
            ' their variable.
            If entry(2) <> "" Then
                CallByName(action, entry(2), CallType.Set, "")
                ' The expected bare call is everything after the first "= ". For example, "texte =
                ' CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()" becomes
                ' "CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()". In every row that first
                ' match is the assignment.
                Assert.Equal(entry(3).Substring(entry(3).IndexOf("= ") + 2), VB(action.GetVBCode(True)))
            End If
            action.UseCustomVBCode = True
            action.CustomVBCode = New System.CodeDom.CodeSnippetStatement("x = 1")
            ' With UseCustomVBCode set, both calls return the very same statement object,
            ' including the call with False that otherwise gives Nothing.
            Assert.Same(action.CustomVBCode, action.GetVBCode(False))
            Assert.Same(action.CustomVBCode, action.GetVBCode(True))
        Next
    End Sub

    <Fact>
    Public Sub ResolveError_DeclaresTheResultVariableOnce_AndOnlyExplainsATypeMismatch()
        Dim tools = NewTools()
        ' The connection action answers differently, so it is checked separately at the end.
        For Each entry In Calls.Where(Function(j) j(0) <> "Se_connecter_serveur_PostgreSQL")
            Dim action = Saved(entry(0), entry(1), tools)
            ' Each action gets its own variable name, so the single-declaration check is not
            ' disturbed by the other actions sharing the same tools.
            Dim variable = "r_" & entry(0)
            ' Rows with no optional result parameter hold their required result variable in
            ' Param1.
            CallByName(action, If(entry(2) = "", "Param1", entry(2)), CallType.Set, variable)
            ' The same undeclared-name error is resolved twice. Both times it returns True and
            ' explains the variable, yet the variable is declared only once.
            For i = 1 To 2
                ' BC30451 is the VB compiler's "name is not declared" error. ErrorText quotes the
                ' name the way the French message does.
                Dim missing As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30451", .ErrorText = "'" & variable & "' n'est pas déclarée."}
                Assert.True(action.ResolveError(missing, EventArgs.Empty), entry(0))
                Assert.Contains(variable, missing.ErrorExplain)
                Assert.Contains(variable, missing.ErrorSolutionExplain)
            Next
            Assert.Single(tools.GetCurrentProjectVariableList(), Function(v) v.Name = variable AndAlso Not v.Array)
            ' BC30311 is the VB type-conversion error. The action explains it with the variable's
            ' name but does not resolve it.
            Dim mismatch As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30311"}
            Assert.False(action.ResolveError(mismatch, EventArgs.Empty))
            Assert.Contains(variable, mismatch.ErrorExplain)
            Assert.False(String.IsNullOrEmpty(mismatch.ErrorSolutionExplain))
        Next

        ' The connection takes the undeclared name from the message, and explains a missing module.
        Dim connect = Saved("Se_connecter_serveur_PostgreSQL", "Param7=ok", tools)
        Dim undeclared As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30451", .ErrorText = "'ok' n'est pas déclarée."}
        Assert.True(connect.ResolveError(undeclared, EventArgs.Empty))
        ' Unlike the other actions, a second identical error on the connection returns False, and
        ' the variable is still declared only once.
        Assert.False(connect.ResolveError(undeclared, EventArgs.Empty))
        Assert.Single(tools.GetCurrentProjectVariableList(), Function(v) v.Name = "ok")
        ' BC30456 is the VB "is not a member of" error. Its explanation must name
        ' Connect_PostgreSQL.
        Dim noModule As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30456"}
        Assert.False(connect.ResolveError(noModule, EventArgs.Empty))
        Assert.Contains("Connect_PostgreSQL", noModule.ErrorExplain)
    End Sub

    <Fact>
    Public Sub Forms_RefuseAnEmptyRequiredField()
        Dim tools = NewTools()
        ' The disconnect action is left out: its only parameter is the optional result variable,
        ' so it has no required field.
        For Each entry In Calls.Where(Function(j) j(0) <> "Se_deconnecter_serveur_PostgreSQL")
            ' No saved parameters, so every field of the dialog starts empty.
            Dim action = Saved(entry(0), "", tools)
            Dim refusal As String = Nothing, stayedOpen As Boolean
            ' Drive returns False here because the dialog ends with Cancel after OK was refused.
            Assert.False(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                         refusal = RefusedOK(f)
                                                                         stayedOpen = f.Visible
                                                                         Click(f, "Cancel_Button")
                                                                     End Sub))
            Assert.False(String.IsNullOrEmpty(refusal), entry(0))
            Assert.True(stayedOpen)
            ' The refused OK and the Cancel leave the action's Param1 unset.
            Assert.Null(action.Param1)
        Next
    End Sub

    ' The code typed in the editor, parsed into a new dialog, fills every field: refreshed it gives
    ' the same text, and on OK the action's own code is that text too. The lists of Creer_Table and
    ' Ajouter_Ligne and the value of Modifier_Ligne are not read back: those two go with empty lists.
    <Fact>
    Public Sub ParsedCode_FillsTheFields_AndRefreshAgreesWithGetVBCode()
        Dim tools = NewTools()
        ' Creer_Table and Ajouter_Ligne are replaced by versions with empty lists, and
        ' Modifier_Ligne is left out entirely.
        Dim notRead = {"Creer_Table_PostgreSQL", "Ajouter_Ligne_Table_PostgreSQL", "Modifier_Ligne_Table_PostgreSQL"}
        ' Each case pairs the action name with the code typed into the editor. The Creer_Table
        ' case has no result variable.
        Dim cases = Calls.Where(Function(j) Not notRead.Contains(j(0))).Select(Function(j) {j(0), j(3)}).Concat({
            New String() {"Creer_Table_PostgreSQL", "CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(""clients"", New System.Collections.Generic.List(Of String)({}), New System.Collections.Generic.List(Of String)({}))"},
            New String() {"Ajouter_Ligne_Table_PostgreSQL", "texte = CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL(""clients"", 1, New System.Collections.Generic.List(Of Object)({}))"}})
        For Each c In cases
            Dim action = Saved(c(0), "", tools)
            Dim refreshed As String = Nothing, failure As Exception = Nothing
            ' shown must be empty for every action.
            Dim shown = Messages(Sub() Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                                       Try
                                                                                           f.CodeEditor_Shown = True
                                                                                           ' The editor is shown before the text is set and
                                                                                           ' parsed, and the code is refreshed only after
                                                                                           ' parsing.
                                                                                           f.CodeEditor_Text = c(1)
                                                                                           Click(f, "ParseCode_Button")
                                                                                           Click(f, "RefreshCode_Button")
                                                                                           ' The refreshed text is trimmed before it is
                                                                                           ' compared with the typed code.
                                                                                           refreshed = f.CodeEditor_Text.Trim()
                                                                                           Click(f, "OK_Button")
                                                                                       Catch e As Exception
                                                                                           ' A thrown exception is kept so that it fails the
                                                                                           ' test through Assert.Null, rather than escaping
                                                                                           ' with the dialog still open.
                                                                                           failure = e
                                                                                       End Try
                                                                                       ' If OK was refused the form is still visible, and
                                                                                       ' Cancel closes it.
                                                                                       If f.Visible Then Click(f, "Cancel_Button")
                                                                                   End Sub))
            Assert.Null(failure)
            ' Putting the action name in front makes a failure show which action misbehaved. The
            ' join equals c(0) only when shown is empty.
            Assert.Equal(c(0), String.Join(" ", {c(0)}.Concat(shown)))
            Assert.Equal(c(1), refreshed)
            Assert.Equal(c(1), VB(action.GetVBCode(True)))
        Next
    End Sub

    <Fact>
    Public Sub Connection_KeepsTheDialogFields_AndReopensWithThem()
        Dim action As New Se_connecter_serveur_PostgreSQL With {.Tools = NewTools()}
        Assert.True(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                    ' ActionTextBox2 is left alone. On reopening, its
                                                                    ' "5432" shows the port kept without being typed.
                                                                    Find(Of ActionTextBox)(f, "ActionTextBox1").Text = "db.example"
                                                                    ' This marker reaches the generated call as the bare
                                                                    ' variable texte, in third position.
                                                                    Find(Of ActionTextBox)(f, "ActionTextBox3").Text = "%(VARIABLE=texte)%"
                                                                    Find(Of ActionTextBox)(f, "ActionTextBox4").Text = "ventes"
                                                                    Find(Of ActionTextBox)(f, "ActionTextBox5").Text = "moi"
                                                                    Find(Of CheckBox)(f, "CheckBox1").Checked = True
                                                                    Find(Of VariablesComboBox)(f, "Boutons_ComboBox").SetSelectedVariableName("nombre")
                                                                    Click(f, "OK_Button")
                                                                End Sub))
        Dim shown As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                                      shown = String.Join("|", Find(Of ActionTextBox)(f, "ActionTextBox2").Text, Find(Of CheckBox)(f, "CheckBox1").Checked,
                                                                                          Find(Of VariablesComboBox)(f, "Boutons_ComboBox").GetSelectedVariableName())
                                                                      ' Unchecking the box on reopening turns the final
                                                                      ' Boolean argument of the generated call into false.
                                                                      Find(Of CheckBox)(f, "CheckBox1").Checked = False
                                                                      Click(f, "OK_Button")
                                                                  End Sub))
        Assert.Equal("5432|True|nombre", shown)
        ' The argument order is host, port, the password field, database, user, then the checkbox.
        Assert.Equal("nombre = CyvoLio_PostgreSQLPlugin.Connect_PostgreSQL(""db.example"", ""5432"", texte, ""ventes"", ""moi"", false)", VB(action.GetVBCode(True)))
    End Sub

    <Fact>
    Public Sub GeneratedProgram_CompilesAgainstTheActionsReferences_AndConnects()
        Dim env = Function(name As String) Environment.GetEnvironmentVariable(name)
        ' The server fields come from the PG environment variables. Param6 is False.
        Dim connect = Saved("Se_connecter_serveur_PostgreSQL", $"Param2={env("PGHOST")}~Param3={env("PGPORT")}~Param4={env("PGPASSWORD")}~Param5=postgres~Param6=False~Param7=texte~Param8={env("PGUSER")}", NewTools())
        ' The program lines are joined by LF into a module that declares texte and nombre as
        ' Object. It assigns the connection result to texte and the status to nombre, then writes
        ' both.
        Dim program = String.Join(vbLf, "Module Program", "Sub Main()", "Dim texte As Object, nombre As Object", VB(connect.GetVBCode(True)),
                                  VB(Saved("Statut_PostgreSQL", "Param1=nombre", NewTools()).GetVBCode(True)), "System.Console.Write(texte & "" "" & nombre)", "End Sub", "End Module")
        ' ClassCode names a manifest resource of the action's assembly. Its text is read whole and
        ' compiled beside the program.
        Dim moduleCode = New IO.StreamReader(connect.GetType().Assembly.GetManifestResourceStream(connect.ClassCode)).ReadToEnd()

        ' Each reference as the host resolves it: a file of 003's build output (copied beside the
        ' program), else of the framework; an assembly name from the framework.
        Dim output = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../003_CyvoLioPostgreSQLPlugin/src/bin/Debug/net48")
        ' A new folder under the temp path, unique through a 32-hex-digit Guid. It holds the
        ' copied references and the executable.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "cyvolio_" & Guid.NewGuid().ToString("N"))).FullName
        ' Starts from the assemblies that define Object, Uri, Enumerable and the VB runtime's
        ' Constants.
        Dim references = {GetType(Object), GetType(Uri), GetType(Enumerable), GetType(Microsoft.VisualBasic.Constants)}.Select(Function(t) t.Assembly.Location).ToList()
        For Each reference In connect.References
            ' A reference without ".dll" is taken as an assembly name and loaded to find its file.
            If Not reference.EndsWith(".dll") Then
                references.Add(Reflection.Assembly.Load(reference).Location)
            ElseIf IO.File.Exists(IO.Path.Combine(output, reference)) Then
                ' A DLL from the build output is copied into the run folder so the executable can
                ' load it there. Otherwise it is taken from the runtime directory.
                IO.File.Copy(IO.Path.Combine(output, reference), IO.Path.Combine(folder, reference))
                references.Add(IO.Path.Combine(folder, reference))
            Else
                references.Add(IO.Path.Combine(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory(), reference))
            End If
        Next
        ' Both sources are compiled as one console application. Program.Main is its entry point.
        Dim compilation = Microsoft.CodeAnalysis.VisualBasic.VisualBasicCompilation.Create("Generated",
            {program, moduleCode}.Select(Function(code) Microsoft.CodeAnalysis.VisualBasic.VisualBasicSyntaxTree.ParseText(code)),
            references.Select(Function(path) Microsoft.CodeAnalysis.MetadataReference.CreateFromFile(path)),
            New Microsoft.CodeAnalysis.VisualBasic.VisualBasicCompilationOptions(Microsoft.CodeAnalysis.OutputKind.ConsoleApplication))
        Dim emitted = Microsoft.CodeAnalysis.FileSystemExtensions.Emit(compilation, IO.Path.Combine(folder, "Generated.exe"))
        ' On failure, the diagnostics become the assertion message.
        Assert.True(emitted.Success, String.Join(vbLf, emitted.Diagnostics))

        Using run = Process.Start(New ProcessStartInfo("mono", "Generated.exe") With {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardOutput = True})
            ' "True True" needs both the connection and the status call to return True. Reading to
            ' the end before WaitForExit keeps a full output pipe from blocking the child.
            Assert.Equal("True True", run.StandardOutput.ReadToEnd())
            run.WaitForExit()
        End Using
    End Sub

End Class

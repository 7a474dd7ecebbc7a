' Builds a workflow action that gathers download parameters through a dialog and turns them into
' generated Visual Basic code. The constructor, Main, Modify and ResolveError each set the
' thread's UI culture before creating a ResourceManager, so localized strings follow the current
' culture. Main and Modify copy the dialog's values into the inherited Param1–Param3, IsAsync,
' UseCustomVBCode and CustomVBCode members. GetVBCode later reads only those members to build a
' CodeDOM call to DownloadFileSync, and ResolveError rewrites Param1 and Param2 after a compile
' error.
Imports CyvoLio.Plugins4
Imports System.Resources
Imports CyvoLio.SZVB
Imports System.Reflection
Imports System.Threading
Imports System.Globalization
Imports System.ComponentModel
Imports System.CodeDom

''' <summary>
''' The Designer attribute links this action to the WPF designer class that shows Param1 and Param2
''' on the workflow canvas.
''' </summary>
<Designer(GetType(Telecharger_Fichier_Designer))>
Public Class Telecharger_Fichier
    Inherits Action

    Public Sub New()
        ' The culture must be set before the resource lookups below, or GetString returns text for
        ' whatever culture the thread already had.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New ResourceManager("CyvoLio.WinRTPlugin.Telecharger_Fichier", GetType(Telecharger_Fichier).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.telecharger_fichier
            ' The action is usable inside functions but not at class level; GetVBCode likewise
            ' emits code only when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .TargetCompatibility = Action.Compatibility.WinRT
            .ClassCode = "CyvoLio.WinRTPlugin.Telecharger_Fichier.vb"

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
        End With
    End Sub

    ''' <summary>
    ''' Runs when the action is first placed: the dialog starts empty with the async box shown and
    ''' ticked. Only an OK result stores its values and returns True, while Cancel leaves every
    ''' member untouched and returns False.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Telecharger_Fichier", GetType(Telecharger_Fichier).Assembly)

        Using f As New Telecharger_Fichier_Form
            f.Tools = Tools
            f.Async_CheckBox_Visible = True
            f.Async_CheckBox_Checked = True

            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = f.CodeEditor_Used
                ' The editor text is wrapped even when the editor was not used, so CustomVBCode is
                ' replaced on every OK; GetVBCode returns it only while UseCustomVBCode is True.
                CustomVBCode = New CodeSnippetStatement(f.CodeEditor_Text)
                IsAsync = f.Async_CheckBox_Checked
                Param1 = f.Param1
                Param2 = f.Param2
                Param3 = f.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Reopens the dialog pre-filled with the stored parameters, editor state and async flag; the
    ''' OK and Cancel paths match Main.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Telecharger_Fichier", GetType(Telecharger_Fichier).Assembly)

        Using f As New Telecharger_Fichier_Form
            f.Tools = Tools
            f.Param1 = Param1
            f.Param2 = Param2
            f.Param3 = Param3
            f.CodeEditor_Shown = UseCustomVBCode
            f.CodeEditor_Used = UseCustomVBCode
            f.Async_CheckBox_Visible = True
            f.Async_CheckBox_Checked = IsAsync

            ' The stored snippet is turned back into text through the VB CodeDOM provider so the
            ' editor shows it again; with no snippet the writer stays empty and the editor opens
            ' blank.
            Dim sw As New IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions)
            End If
            sw.Close()
            f.CodeEditor_Text = sw.ToString

            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = f.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(f.CodeEditor_Text)
                IsAsync = f.Async_CheckBox_Checked
                Param1 = f.Param1
                Param2 = f.Param2
                Param3 = f.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    ''' <summary>
    ''' Custom code wins outright, and calls outside a function yield Nothing. Otherwise Param1 and
    ''' Param2 pass through Tools.TransformKeyVariables and become the two raw-snippet arguments of
    ''' DownloadFileSync.
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                ' Param3 = Nothing is also True for an empty string, so a blank result-variable
                ' name yields a bare call expression instead of an assignment.
                If Param3 = Nothing Then
                    If IsAsync Then
                        ' CodeDOM has no Await construct, so the keyword goes into the
                        ' type-reference text and the output reads as "Await
                        ' CyvoLio_WinRTPlugin.DownloadFileSync(address, path)".
                        Return New CodeMethodInvokeExpression(New CodeTypeReferenceExpression("Await CyvoLio_WinRTPlugin"), "DownloadFileSync",
                                                          New CodeExpression() {New CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)),
                                                                                New CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True))})
                    Else
                        Return New CodeMethodInvokeExpression(New CodeTypeReferenceExpression("CyvoLio_WinRTPlugin"), "DownloadFileSync",
                                                          New CodeExpression() {New CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)),
                                                                                New CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True))})
                    End If
                Else
                    If IsAsync Then
                        ' With a result variable the call becomes the right side of an assignment;
                        ' for example Param3 "x" with IsAsync gives x = Await
                        ' CyvoLio_WinRTPlugin.DownloadFileSync(...).
                        Return New CodeAssignStatement(New CodeVariableReferenceExpression(Param3),
                                                       New CodeMethodInvokeExpression(New CodeTypeReferenceExpression("Await CyvoLio_WinRTPlugin"), "DownloadFileSync",
                                                                                      New CodeExpression() {New CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)),
                                                                                                            New CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True))}))
                    Else
                        Return New CodeAssignStatement(New CodeVariableReferenceExpression(Param3),
                                                       New CodeMethodInvokeExpression(New CodeTypeReferenceExpression("CyvoLio_WinRTPlugin"), "DownloadFileSync",
                                                                                      New CodeExpression() {New CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)),
                                                                                                            New CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True))}))
                    End If
                End If
            Else
                Return Nothing
            End If
        End If
    End Function
    ''' <summary>
    ''' Only Error-type entries numbered BC30452 or BC30451 are handled and return True. Other
    ''' numbers return False, and non-Error types fall through to the Boolean default of False.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.WinRTPlugin.Telecharger_Fichier", GetType(Telecharger_Fichier).Assembly)

        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then

                ' Every %(VARIABLE=name)% token naming an array variable of the current project is
                ' removed from Param1 and Param2, so array variables no longer reach the generated
                ' arguments.
                For Each variable As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If variable.Array = True Then

                        If Param1 <> Nothing Then
                            Param1 = Param1.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If

                        If Param2 <> Nothing Then
                            Param2 = Param2.Replace("%(VARIABLE=" & variable.Name & ")%", Nothing)
                        End If
                    End If
                Next

                ' A parameter emptied by the removal becomes one space, so the next GetVBCode
                ' emits a blank argument; for example Param1 "%(VARIABLE=arr)%" with arr an array
                ' becomes "" and then " ".
                If Param1 = Nothing Then
                    Param1 = " "
                End If

                If Param2 = Nothing Then
                    Param2 = " "
                End If

                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                Return True
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' This message receives Param5 as its only format argument, while the other texts
                ' are formatted without arguments.
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param5)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class

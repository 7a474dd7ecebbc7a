' Defines a plugin action whose generated Visual Basic code opens a URI with
' Windows.System.Launcher.LaunchUriAsync. Main and Modify show Ouvrir_URL_Navigateur_Form. On OK
' they copy its state into the action: Param1 (URI text), Param2 (optional result variable),
' IsAsync and the custom-code fields. GetVBCode later turns that state into a CodeDom tree, or
' returns the user's own snippet instead. ResolveError rewrites the parameters and fills
' explanation texts for two compiler error numbers, and every entry point resets the UI culture
' and RM before reading resource strings.
Imports System
Imports System.Linq
Imports System.Text
Imports System.CodeDom

<System.ComponentModel.Designer(GetType(Ouvrir_URL_Navigateur_Designer))> _
Public Class Ouvrir_URL_Navigateur
    Inherits CyvoLio.Plugins4.Action


    Public Sub New()
        ' Resource lookups below use the thread's UI culture, so it is set before RM reads the
        ' display texts, help file name and dictionaries.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur", GetType(Ouvrir_URL_Navigateur).Assembly)


        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Resources.internet
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .TargetCompatibility = Plugins4.Action.Compatibility.NET_45

            ' Two words and one expression are registered for voice recognition; their text comes
            ' from resources, so each culture supplies its own.
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        ' RM is assigned before the form is created; the form's Load and button handlers read RM
        ' without assigning it.
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur", GetType(Ouvrir_URL_Navigateur).Assembly)


        Using frm As New CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur_Form()
            frm.Tools = Me.Tools
            ' A new action offers asynchronous calls and starts with them switched on, so
            ' GetVBCode prefixes Await unless the user clears the box.
            frm.Async_CheckBox_Visible = True
            frm.Async_CheckBox_Checked = True

            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                ' CustomVBCode is replaced with the editor text on every OK, even when the editor
                ' was not used; GetVBCode only returns it while UseCustomVBCode is True. Cancel
                ' leaves the action unchanged and returns False.
                Me.CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)

                Me.IsAsync = frm.Async_CheckBox_Checked
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function


    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur", GetType(Ouvrir_URL_Navigateur).Assembly)


        Using frm As New CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur_Form()

            frm.Tools = Me.Tools

            frm.Param1 = Me.Param1
            frm.Param2 = Me.Param2

            frm.CodeEditor_Shown = Me.UseCustomVBCode
            frm.CodeEditor_Used = Me.UseCustomVBCode
            frm.Async_CheckBox_Visible = True
            frm.Async_CheckBox_Checked = Me.IsAsync

            ' The stored statement is rendered back to text with the VB CodeDom provider; when
            ' CustomVBCode is Nothing the writer stays empty and the editor opens with an empty
            ' string.
            Dim writer As New System.IO.StringWriter
            If Not Me.CustomVBCode Is Nothing Then
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CType(Me.CustomVBCode, CodeStatement), writer, New System.CodeDom.Compiler.CodeGeneratorOptions)
            End If
            writer.Close()

            frm.CodeEditor_Text = writer.ToString

            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Me.IsAsync = frm.Async_CheckBox_Checked
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function



    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject

        ' The custom snippet wins over the generated call whenever the editor was used, whatever
        ' Param1 and Param2 hold.
        If UseCustomVBCode Then
            Return Me.CustomVBCode
        Else

            ' Outside a function no code is generated and Nothing is returned.
            If fromFunction Then
                Dim invokeInstruction As CodeMethodInvokeExpression
                Dim strClass As String

                ' The Await keyword travels inside the type reference text, so the generated call
                ' reads as an awaited expression. Example: with Param2 res and IsAsync True the
                ' result renders roughly as res = Await Windows.System.Launcher.LaunchUriAsync(New
                ' System.URI(...)), the part inside the parentheses being whatever
                ' TransformKeyVariables returns for Param1.
                If IsAsync Then
                    strClass = "Await Windows.System.Launcher"
                Else
                    strClass = "Windows.System.Launcher"
                End If

                invokeInstruction = New CodeMethodInvokeExpression(New CodeTypeReferenceExpression(strClass), "LaunchUriAsync", _
                                                                   New CodeExpression() {New CodeSnippetExpression("New System.URI(" & Tools.TransformKeyVariables(Param1, True, True) & ")")})

                'Ajout du paramètre output
                If Trim(Param2) = "" Then  'On n'a pas besoin de récupérer un résultat, on ajoute donc pas les paramètres outputs
                    ' A blank Param2, such as the single space ResolveError writes, gives a bare
                    ' call too.
                    Return invokeInstruction
                Else
                    'Création d'une assignation de variable
                    Return New CodeAssignStatement(New CodeVariableReferenceExpression(Param2), invokeInstruction)
                End If

            Else
                Return Nothing

            End If
        End If
    End Function


    ''' <summary>
    ''' Returns True when it has handled the error and filled in the explanation texts. Any other
    ''' error number returns False. An error of another type than Error reaches End Function and returns
    ''' False, the default Boolean value.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Ouvrir_URL_Navigateur", GetType(Ouvrir_URL_Navigateur).Assembly)


        ' Only errors of type Error are handled; each of the two numbers below fills both
        ' explanation texts from resources and returns True.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then

            If errorToResole.ErrorNumber = "BC30452" Then

                ' For BC30452, every token of the form %(VARIABLE=name)% that names an array
                ' variable is cut out of both parameters. In VB a string compared with Nothing
                ' equals the empty string, so an empty parameter is skipped here.
                For Each var In Tools.GetCurrentProjectVariableList()
                    If var.Array Then
                        If Me.Param1 <> Nothing Then
                            Me.Param1 = Me.Param1.Replace("%(VARIABLE=" & var.Name & ")%", Nothing)
                        End If

                        If Me.Param2 <> Nothing Then
                            Me.Param2 = Me.Param2.Replace("%(VARIABLE=" & var.Name & ")%", Nothing)
                        End If
                    End If
                Next

                ' A parameter left empty becomes a single space. Example: Param1 %(VARIABLE=tab)%,
                ' with tab an array variable, turns into an empty string and then into one space.
                If Me.Param1 = Nothing Then Me.Param1 = " "
                If Me.Param2 = Nothing Then Me.Param2 = " "

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))

                Return True

            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                '"Name '{0}' is not declared."
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Me.Param5)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))

                Return True
            Else
                Return False
            End If

        End If
    End Function

End Class

' Defines a workflow action that makes a chosen WPF media element start playing. The constructor
' fills the toolbox and voice-recognition metadata from localized resources. Main and Modify show
' MediaElement_Play_Form so the user can pick the target control or edit custom code. GetVBCode
' then turns the stored choice into a CodeDom call to Play. Param1 holds the target control name
' and is shared with the form and the designer, while UseCustomVBCode and CustomVBCode let
' hand-written code replace the generated call.
Imports System.ComponentModel
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

<Designer(GetType(MediaElement_Play_Designer))>
Public Class MediaElement_Play
    Inherits Action
    Sub New()
        ' The UI culture is set before the resource manager is built, so each GetString below
        ' resolves in the host's current language.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Global.CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Play", GetType(MediaElement_Play).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.mediaelement_play
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            ' Marked WPF only, matching the WPF MediaElement control type that the designer and
            ' forms filter on.
            .TargetCompatibility = Action.Compatibility.WPFOnly

            ' Two words and one expression are added to this action's voice-recognition
            ' dictionaries, all taken from resources.
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
        End With
    End Sub


    Public Overrides Function Main() As Boolean
        ' Culture and resources are set again here, so the form's strings follow the current
        ' culture even if it changed after construction.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Global.CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Play", GetType(MediaElement_Play).Assembly)

        Using frm As New MediaElement_Play_Form
            frm.Tools = Tools

            ' The stored values change only on OK; on cancel the action keeps its previous state
            ' and False is returned.
            If frm.ShowDialog = DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                ' The editor text is wrapped as a snippet even when the editor was not used, so
                ' CustomVBCode always reflects the form's last text.
                CustomVBCode = New CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)

                Param1 = frm.Param1


                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Global.CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Play", GetType(MediaElement_Play).Assembly)

        Using frm As New MediaElement_Play_Form
            frm.Tools = Tools

            ' The form is preloaded with the current state, so the user edits the existing choice
            ' instead of starting over.
            frm.Param1 = Param1

            frm.CodeEditor_Shown = UseCustomVBCode
            frm.CodeEditor_Used = UseCustomVBCode

            ' The stored snippet is turned back into VB text for the editor; when there is none,
            ' the writer stays empty and the editor opens blank.
            Dim writer As New System.IO.StringWriter
            If Not CustomVBCode Is Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, writer, New CodeDom.Compiler.CodeGeneratorOptions)
            End If
            writer.Close()
            frm.CodeEditor_Text = writer.ToString

            If frm.ShowDialog = DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)

                Param1 = frm.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        ' Custom code takes precedence over the generated call; without it, a call is produced
        ' only when fromFunction is True, and Nothing is returned otherwise.
        If UseCustomVBCode = True Then
            Return CustomVBCode
        Else
            If fromFunction = True Then
                ' In VB, a string compared with Nothing is treated like an empty string, so an
                ' empty Param1 also takes the last branch.
                If (Param1 <> Nothing) Then
                    ' A name such as "Me.MediaElement1" becomes Me.MediaElement1.Play(), with the
                    ' "Me." prefix cut off by Substring(3) and replaced by a this reference.
                    If Param1.StartsWith("Me.") Then 'Contrôle lié à la fonction
                        Return New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeFieldReferenceExpression(New CodeDom.CodeThisReferenceExpression, Param1.Substring(3)), "Play"))
                    Else 'Contrôle indépendant de la fonction (ex : dans une boucle For)
                        ' Any other name, such as a loop variable, is emitted as written in front
                        ' of .Play().
                        Return New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeTypeReferenceExpression(Param1), "Play"))
                    End If
                Else
                    Return New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeTypeReferenceExpression(Param1), "Play"))
                End If
            Else
                Return Nothing
            End If
        End If
    End Function

    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Global.CyvoLio.Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Play", GetType(MediaElement_Play).Assembly)

        ' Only compiler error BC30456 gets an explanation, with Param1 inserted into the message.
        ' Every error returns False, and other types return Nothing, which as a Boolean is False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30456" Then
                errorToResole.ErrorExplain = String.Format(Global.System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30456"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Global.System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30456"))
                Return False
            Else
                Return False
            End If
        Else
            Return Nothing
        End If
    End Function
End Class

' Defines a toolbox action that pauses a MediaElement control chosen by the user and turns that
' choice into Visual Basic CodeDom output. Main and Modify open MediaElement_Pause_Form, copy its
' results into Param1, UseCustomVBCode and CustomVBCode, and report True only when the dialog
' closes with OK. GetVBCode later reads those same properties to return either the user's own
' snippet or a generated Pause call. ResolveError uses Param1 to explain one compile error. Each
' entry point first sets the UI culture and the shared Variables.RM, so every string it reads
' comes from this action's resources.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Threading
Imports System.Globalization
Imports System.Resources

Imports CyvoLio.Plugins4
Imports CyvoLio.Plugins4.Windows.Core
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.SZVB.Projet.VBFile
Imports CyvoLio.SZVB.Projet.Code

<Designer(GetType(MediaElement_Pause_Designer))> _
Public Class MediaElement_Pause
    Inherits Action

#Region "New"

    ''' <summary>
    ''' Sets the thread's UI culture before the first GetString call, because ResourceManager picks
    ''' the satellite resources by the current UI culture. Variables.RM is a shared field that forms
    ''' such as MediaElement_Play_Form also read when they load, which is why it is pointed at this
    ''' action's resources here and again in each entry point.
    ''' </summary>
    Public Sub New()

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Pause", GetType(MediaElement_Pause).Assembly)

        Me.DisplayName = Variables.RM.GetString("DisplayName")
        Me.Description = Variables.RM.GetString("Description")
        Me.Category = Variables.RM.GetString("Category")
        Me.ToolBoxImage = My.Resources.MediaElement_Pause
        Me.CompatibleClass = False
        Me.CompatibleFonctions = True
        Me.FileHelp = Variables.RM.GetString("Help_File")
        Me.TargetCompatibility = Action.Compatibility.WinRT
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1")) 'fr-Fr,MediaElement_Pause.Dictionary1
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2")) 'fr-Fr,MediaElement_Pause.Dictionary2

        Me.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1")) 'fr-FR,MediaElement_Pause.DictionaryExpression1

    End Sub

#End Region

#Region "Private Sub"

    ''' <summary>
    ''' Runs when the action is first added. If the dialog is cancelled, the action's properties
    ''' stay untouched and the method returns False.
    ''' </summary>
    Public Overrides Function Main() As Boolean

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Pause", GetType(MediaElement_Pause).Assembly)

        Using actionF As New MediaElement_Pause_Form
            actionF.Tools = Me.Tools

            If actionF.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = actionF.CodeEditor_Used
                ' The editor text is always wrapped as a snippet, even when the editor was not
                ' used. GetVBCode returns the snippet only while UseCustomVBCode is True.
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(actionF.CodeEditor_Text)
                Me.Param1 = actionF.Param1

                Return True
            Else
                Return False
            End If
        End Using

    End Function

    ''' <summary>
    ''' Refills the dialog from the stored state so the user edits what was saved. Both the
    ''' visibility flag and the in-use flag of the code editor come from UseCustomVBCode.
    ''' </summary>
    Public Overrides Function Modify() As Boolean

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Pause", GetType(MediaElement_Pause).Assembly)

        Using actionF As New MediaElement_Pause_Form
            actionF.Tools = Me.Tools
            actionF.Param1 = Me.Param1

            actionF.CodeEditor_Shown = Me.UseCustomVBCode
            actionF.CodeEditor_Used = Me.UseCustomVBCode

            Dim OutputStringWriter As New System.IO.StringWriter()

            ' Turns the stored snippet statement back into VB source text for the editor. When no
            ' snippet exists, the editor gets an empty string.
            If Me.CustomVBCode IsNot Nothing Then
                Dim VBProvider As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                VBProvider.GenerateCodeFromStatement(DirectCast(Me.CustomVBCode, System.CodeDom.CodeStatement), OutputStringWriter, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If

            ' StringWriter.ToString still returns the buffered text after Close.
            OutputStringWriter.Close()
            actionF.CodeEditor_Text = OutputStringWriter.ToString()

            If actionF.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = actionF.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(actionF.CodeEditor_Text)

                Me.Param1 = actionF.Param1

                Return True
            Else
                Return False
            End If
        End Using

    End Function

    ''' <summary>
    ''' Returns the custom snippet whenever it is enabled. Otherwise it builds code only when
    ''' fromFunction is True and returns Nothing in every other case. For example, Param1
    ''' "Me.MediaElement1" loses its first three characters, which leaves a field reference
    ''' MediaElement1 on Me, so the result is a call to Me.MediaElement1.Pause().
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject

        If Me.UseCustomVBCode Then
            Return Me.CustomVBCode
        End If

        If fromFunction Then

            Dim InvokeExpression As CodeDom.CodeMethodInvokeExpression

            ' In VB, comparing a String with Nothing also treats an empty string as Nothing, so ""
            ' takes the Else branch. Names without the "Me." prefix become a type-qualified
            ' target.
            If Param1 <> Nothing Then
                If Param1.StartsWith("Me.") Then
                    InvokeExpression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeFieldReferenceExpression(New CodeDom.CodeThisReferenceExpression(), Param1.Substring(3)), "Pause"))
                Else
                    InvokeExpression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeTypeReferenceExpression(Param1), "Pause"))
                End If
            Else
                InvokeExpression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeMethodReferenceExpression(New CodeDom.CodeTypeReferenceExpression(Param1), "Pause"))
            End If

            Return InvokeExpression

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Fills in the explanation and the suggested fix only for errors numbered BC30456, with Param1
    ''' inserted into the explanation. Warnings and other error numbers are left unchanged.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As Erreur, e As System.EventArgs) As Boolean

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.WinRTPlugin.MediaElement_Pause", GetType(MediaElement_Pause).Assembly)

        If errorToResole.Type = Erreur.ErrorType.Error Then

            'Objet invalide
            If errorToResole.ErrorNumber = "BC30456" Then

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Me.Param1)

                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"))
                Return False

            End If

        End If

    End Function

#End Region

#Region "Public Functions"

#End Region

End Class

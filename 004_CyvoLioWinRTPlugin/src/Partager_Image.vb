' Defines a designer-backed plugin action that makes generated code share an image from inside an
' OnShareRequested handler. Main and Modify open Partager_Image_Form, seed it from the action's
' fields and, on OK, copy back the same four values: the custom-code flag, the editor text as a
' snippet, the async flag and Param1. GetVBCode turns those fields into a single VB assignment, or
' returns the custom snippet unchanged. ResolveError adjusts Param1 and fills explanation text for
' two compiler error numbers.
Imports System.Reflection
Imports CyvoLio.Plugins4
Imports System.Activities.Presentation.Metadata

<ComponentModel.Designer(GetType(Partager_Image_Designer))>
Public Class Partager_Image
    Inherits Action

    Public Sub New()
        ' UI culture is per thread, so it is set before the ResourceManager is built; each entry
        ' point repeats these two lines so GetString follows Other.CurrentCulture on whichever
        ' thread calls it.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.WinRTPlugin.Partager_Image", GetType(Partager_Image).Assembly)
        'Initialisation des propriétés de cette action
        DisplayName = RM.GetString("DisplayName")
        Description = RM.GetString("Description")
        Category = RM.GetString("Category")
        ToolBoxImage = My.Resources.partager_image
        CompatibleClass = False
        CompatibleFonctions = True
        FileHelp = RM.GetString("Help_File")
        TargetCompatibility = Compatibility.WinRT
        ClassCode = "CyvoLio.WinRTPlugin.Partager_Image.vb"

        Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
        Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
        Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
    End Sub

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.WinRTPlugin.Partager_Image", GetType(Partager_Image).Assembly)

        'Vérifier si l'action se trouve à une place compatible avec le plugin
        If Tools.GetCurrentFunctionName() <> "OnShareRequested" Then
            ' Outside an OnShareRequested handler the action is refused with a message and False,
            ' and the form is never opened.
            MsgBox(RM.GetString("NotGoodPlace"), MsgBoxStyle.Information)
            Return False
        End If

        Using MonForm As New Partager_Image_Form
            'Donner des valeurs aux paramètres du formulaire
            MonForm.Tools = Tools
            ' A new action starts with the async box shown and ticked, so GetVBCode emits Await
            ' unless the user clears it.
            MonForm.Async_CheckBox_Visible = True
            MonForm.Async_CheckBox_Checked = True
            If MonForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'Lier les propriétés du formulaire aux propriétés de l'action
                UseCustomVBCode = MonForm.CodeEditor_Used
                ' The editor text is stored even when custom code is off; GetVBCode only returns
                ' it when UseCustomVBCode is True.
                CustomVBCode = New CodeDom.CodeSnippetStatement(MonForm.CodeEditor_Text)
                IsAsync = MonForm.Async_CheckBox_Checked
                Param1 = MonForm.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.WinRTPlugin.Partager_Image", GetType(Partager_Image).Assembly)

        Using MonForm As New Partager_Image_Form
            'Donner des valeurs aux paramètres du formulaire
            MonForm.Tools = Tools
            MonForm.Param1 = Param1
            MonForm.CodeEditor_Shown = UseCustomVBCode
            MonForm.CodeEditor_Used = UseCustomVBCode
            MonForm.Async_CheckBox_Visible = True
            MonForm.Async_CheckBox_Checked = IsAsync

            ' The stored snippet is turned back into VB text for the editor; with no stored
            ' snippet the editor gets an empty string.
            Dim sw As New IO.StringWriter
            If Not CustomVBCode Is Nothing Then
                Dim provider As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                provider.GenerateCodeFromStatement(CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            MonForm.CodeEditor_Text = sw.ToString
            If MonForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'Lier les propriétés du formulaire aux propriétés de l'action
                UseCustomVBCode = MonForm.CodeEditor_Used
                ' These four assignments match those in Main; a value added to one dialog path
                ' must be copied in both.
                CustomVBCode = New CodeDom.CodeSnippetStatement(MonForm.CodeEditor_Text)
                IsAsync = MonForm.Async_CheckBox_Checked
                Param1 = MonForm.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        'Si une méthode de code Vb personnalisée est utilisée
        If UseCustomVBCode Then
            ' Custom code replaces the generated call entirely, so IsAsync and Param1 have no
            ' effect here.
            Return CustomVBCode
        End If

        If fromFunction Then
            Dim awaitString As String = ""
            If IsAsync Then awaitString = "Await "
            ' With IsAsync True this gives: e = Await CyvoLio_WinRTPlugin.ShareImage(e, X). X is
            ' whatever TransformKeyVariables returns for Param1.
            Return New CodeDom.CodeSnippetExpression("e = " & awaitString & "CyvoLio_WinRTPlugin.ShareImage(e, " & Tools.TransformKeyVariables(Param1, True, True) & ")")
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.WinRTPlugin.Partager_Image", GetType(Partager_Image).Assembly)

        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then
                ' Each %(VARIABLE=name)% token that names an array project variable is removed
                ' from Param1; since Nothing equals "" in VB comparisons, an empty Param1 is
                ' skipped.
                For Each currentVar As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If currentVar.Array Then
                        If Param1 <> Nothing Then
                            Param1 = Param1.Replace("%(VARIABLE=" & currentVar.Name & ")%", Nothing)
                        End If
                    End If
                Next
                ' Example: Param1 "%(VARIABLE=list)%" with list an array becomes "", which
                ' compares equal to Nothing, so Param1 becomes a single space rather than staying
                ' empty.
                If Param1 = Nothing Then
                    Param1 = " "
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                ' True marks the error as handled; any other type or number reaches End Function
                ' and returns the default False.
                Return True
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param5)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))
                Return True
            End If
        End If
    End Function

End Class

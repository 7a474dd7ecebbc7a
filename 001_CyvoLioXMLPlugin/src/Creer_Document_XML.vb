Imports CyvoLio.Plugins4
Imports System.Xml
Imports System.Xml.Linq
Imports System.ComponentModel.Design
Imports System.Globalization
Imports System.Threading
Imports System.ComponentModel
Imports System.Resources

''' <summary>
'''  Ce module sert à déclarer les variables qui seront utilisées par toutes les classes du plugin
''' </summary>
''' <remarks></remarks>
Module Variables
    ''' <summary>
    ''' Shared by every class in the plugin. Each entry point of Creer_Document_XML, and the
    ''' designer's Loaded handler, reassigns it before use. The form reads it without setting it, so
    ''' it must be set before the form loads.
    ''' </summary>
    Public RM As ResourceManager = Nothing
End Module

''' <summary>
''' Ties this action to the WPF view shown in the workflow designer.
''' </summary>
<Designer(GetType(Creer_Document_XML_Designer))>
Public Class Creer_Document_XML
    Inherits Action
    ''' <summary>
    ''' Constructeur de la classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        'set the language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Initialize Resource Manager
        RM = New ResourceManager("CyvoLio.XMLPlugin.Creer_Document_XML", GetType(Creer_Document_XML).Assembly)

        'Set the plugin properties
        With Me
            'Apparence
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Creer_Document_XML

            'Compatibility
            .CompatibleClass = False
            ' Code is generated only inside a function: GetVBCode returns Nothing outside one
            ' unless custom code is used.
            .CompatibleFonctions = True

            'Help File
            .FileHelp = RM.GetString("Help_File")

            'Voice dictionnary
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            'References
            .References.Add("System.Xml.Linq, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        End With
    End Sub

    ''' <summary>
    ''' Affiche la boite de dialogue lorsque l'on glisse-dépose activities dans le diagramme d'état
    ''' </summary>
    ''' <returns>True si l'ajout de l'activity dans le schéma à été réalisé avec succès et False dans le cas inverse</returns>
    ''' <remarks></remarks>
    Public Overrides Function Main() As Boolean

        'set the language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Initialize Resource Manager
        RM = New ResourceManager("CyvoLio.XMLPlugin.Creer_Document_XML", GetType(Creer_Document_XML).Assembly)

        ' Using disposes the form on both the OK and the cancel return.
        Using ActionForm As New Creer_Document_XML_Form

            'Initialize needed properties
            ActionForm.Tools = Tools

            'Show the form
            If ActionForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                'Save the created vb code to reuse it if the action is modified
                UseCustomVBCode = ActionForm.CodeEditor_Used
                ' Kept even when the code editor is not used, so Modify can show the last code
                ' again. GetVBCode returns it only when UseCustomVBCode is True.
                CustomVBCode = New CodeDom.CodeSnippetStatement(ActionForm.CodeEditor_Text)

                'save parameters
                Param1 = ActionForm.Param1
                Return True
            End If
            Return False
        End Using
    End Function

    ''' <summary>
    ''' Affiche la boite de dialogue lorsque l'on modifie une activity
    ''' </summary>
    ''' <returns>True si la modification de l'activity à été réalisé avec succès et False dans le cas inverse</returns>
    ''' <remarks></remarks>
    Public Overrides Function Modify() As Boolean

        'set the language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Initialize Resource Manager
        RM = New ResourceManager("CyvoLio.XMLPlugin.Creer_Document_XML", GetType(Creer_Document_XML).Assembly)

        Using ActionForm As New Creer_Document_XML_Form

            'Initialize needed properties
            ActionForm.Tools = Tools
            ' Must be set before ShowDialog, because the form's Load handler preselects this
            ' variable.
            ActionForm.Param1 = Param1

            'Show the code in CodeEditor
            ActionForm.CodeEditor_Shown = UseCustomVBCode
            ActionForm.CodeEditor_Used = UseCustomVBCode

            'Save Generated code in CodeEditorText if the CustomCode Textbox is not shown
            Dim CodeWriter As New System.IO.StringWriter
            Dim provider As System.CodeDom.Compiler.CodeDomProvider = Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB")
            ' When there is no stored code, the editor opens empty. A snippet statement is written
            ' out as its raw text.
            If CustomVBCode IsNot Nothing Then provider.GenerateCodeFromStatement(CustomVBCode, CodeWriter, New System.CodeDom.Compiler.CodeGeneratorOptions)
            CodeWriter.Close()
            ActionForm.CodeEditor_Text = CodeWriter.ToString
            'show the form
            If ActionForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                'Save the created vb code to reuse it if the action is modified
                UseCustomVBCode = ActionForm.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(ActionForm.CodeEditor_Text)

                'save parameters
                Param1 = ActionForm.Param1
                Return True
            End If
            Return False
        End Using
    End Function

    ''' <summary>
    ''' This function is used to returns the VB code generated by the Action. If this function returns Nothing, 
    '''   the VB code used is the code returned from the function IAction.GetVBCode.
    ''' </summary>
    ''' <param name="fromFunction">Informs if activity is in a function or in the main method</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject

        'Use custom VB code
        If UseCustomVBCode Then Return CustomVBCode

        ' Outside a function nothing is emitted. Inside, an assignment is emitted only when a
        ' variable is named; in VB, a string compared "<> Nothing" is also False when it is "".
        ' For Param1 "doc" the result is: doc = New System.Xml.Linq.XDocument(New
        ' System.Xml.Linq.XDeclaration("1.0", "UTF-8", Nothing))
        If fromFunction Then

            'If we are into a function, don't generate a declaration statement first
            If Param1 <> Nothing Then Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1), New CodeDom.CodeSnippetExpression("New System.Xml.Linq.XDocument(New System.Xml.Linq.XDeclaration(""1.0"", ""UTF-8"", Nothing))"))
            Return Nothing

        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' This function is used by Build function and let to resolve some errors in boolean errors
    ''' </summary>
    ''' <param name="errorToResole">Error to resole</param>
    ''' <param name="e">Event arg returned by current build</param>
    ''' <returns>True if the error is resoled</returns>
    ''' <remarks></remarks>
    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, ByVal e As EventArgs) As Boolean

        'set the language
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Initialize Resource Manager
        RM = New ResourceManager("CyvoLio.XMLPlugin.Creer_Document_XML", GetType(Creer_Document_XML).Assembly)

        'If Build type is Error
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then

            'Variable not array
            If errorToResole.ErrorNumber = "BC30311" Then
                ' Only explained: returning False leaves this error for the user to fix.
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                ' This message takes no format arguments.
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
                'Variable not declared
            ElseIf errorToResole.ErrorNumber = "BC30451" Then

                'Check if variable with name Param1 exists
                Dim VarExist As Boolean
                ' Linear scan of the project variables; any match is enough, and a duplicate is
                ' never added.
                For Each Var In Tools.GetCurrentProjectVariableList
                    If Var.Name = Param1 Then
                        VarExist = True
                    End If
                Next

                'If variable doesn't exist, create it
                If Not VarExist Then
                    ' Declares Param1 as a non-array variable so the generated assignment can
                    ' compile on the next build.
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If

                'Return Strings and True
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                ' True reports the error as resolved after the variable was added.
                Return True
            End If
            ' Other error numbers are not handled.
            Return False
        End If
        ' Only build errors are handled; other entry types return False.
        Return False
    End Function

End Class

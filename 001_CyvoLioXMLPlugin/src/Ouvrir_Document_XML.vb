' Defines a toolbox action that generates a VB statement assigning
' `System.Xml.Linq.XDocument.Load(path)` to a project variable. Param1 holds the path expression
' and Param2 holds the target variable name. The constructor sets the display metadata from
' localized resources and registers the System.Xml.Linq assembly. `Main` and `Modify` use
' `Ouvrir_Document_XML_Form` to fill or edit Param1, Param2 and the optional hand-written code,
' and copy them back only when the dialog returns OK. `GetVBCode` turns these fields into a
' CodeDom statement, and `ResolveError` explains compile errors and repairs array-variable misuse.
Imports System.Threading
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom

            ''' <summary>
            ''' <para>{'en-US'='''<summary>
''' <para>Open the XML file %2</para>
''' </summary>'
''',
'fr-FR'='''<summary>
''' <para>Ouvre le Document XML %2</para>
''' </summary>'
'''
''' <remarks></remarks>
''' }</para>
''' </summary>'
''' <remarks></remarks>
<System.ComponentModel.Designer(GetType(Ouvrir_Document_XML_Designer))> Public Class Ouvrir_Document_XML
    Inherits Plugins4.Action
    Sub New()
        ' The UI culture is set before any resource lookup so that `RM.GetString` returns texts in
        ' the culture held by `Other.CurrentCulture`.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        '-------------------------Modification des valeurs par défaut-----------------------------
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Ouvrir_Document_XML", _
                                                 GetType(Ouvrir_Document_XML).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Ouvrir_Document_XML
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
        End With

        ' The generated statement calls `XDocument.Load`, which lives in the System.Xml.Linq
        ' assembly, so the compiled project needs this reference.
        References.Add("System.Xml.Linq, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        '----------------------------------------------------------------------------------------
    End Sub

    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        '-------------------------Récupération du texte selon la langue----------------------------
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Ouvrir_Document_XML", _
                                                 GetType(Ouvrir_Document_XML).Assembly)
        '-------------------------Utilisation de la form----------------------------------------------------
        Using Form As New Ouvrir_Document_XML_Form
            ' The form needs `Tools` so that its text box and variable combo can work with the
            ' current project's variables.
            Form.Tools = Me.Tools
            ' Any result other than OK returns False and leaves Param1, Param2 and the custom code
            ' state as they were.
            If Form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                ' The editor text is stored as a snippet even when the editor is unused.
                ' `UseCustomVBCode` alone decides whether `GetVBCode` returns it.
                CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Return True
            End If
            Return False
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        '-------------------------Récupération du texte selon la langue-------------------
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Ouvrir_Document_XML", _
                                                 GetType(Ouvrir_Document_XML).Assembly)
        '---------------------------Utilisation de la form-------------------------------
        Using Form As New Ouvrir_Document_XML_Form
            Form.Param1 = Param1
            Form.Param2 = Param2
            ' The editor is shown open exactly when custom code was active, so the user sees the
            ' code that is currently emitted.
            Form.CodeEditor_Shown = UseCustomVBCode
            Form.CodeEditor_Used = UseCustomVBCode
            Form.Tools = Me.Tools
            ' The stored snippet is turned back into text with the VB CodeDom provider; when there
            ' is no custom code the editor receives an empty string.
            Dim sw As IO.StringWriter = New System.IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                Dim myProvider As System.CodeDom.Compiler.CodeDomProvider = Compiler.CodeDomProvider.CreateProvider("VB")
                myProvider.GenerateCodeFromStatement(CustomVBCode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            ' `StringWriter.ToString` still returns the buffered text after `Close`.
            Form.CodeEditor_Text = sw.ToString
            If Form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Return True
            End If
            Return False
        End Using
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code replaces the generated statement entirely, so Param1 and Param2 are ignored
        ' in this case.
        If UseCustomVBCode = True Then
            Return CustomVBCode
        End If
        '--------------Si les paramètres sont obligatoires commencez la définition pour chacun------------
        If fromFunction Then
            Dim Variable As New CodeVariableReferenceExpression(Param2)
            Dim Methode As New CodeMethodReferenceExpression(New CodeTypeReferenceExpression("System.Xml.Linq.XDocument"), "Load")
            ' Param1's markers are transformed into VB text and inserted verbatim as a snippet,
            ' with no quoting added. For example, Param2 "doc" yields `doc =
            ' System.Xml.Linq.XDocument.Load(<transformed Param1>)`.
            Dim Parametres As CodeExpression() = {New CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True))}
            Return New CodeAssignStatement(Variable, New CodeMethodInvokeExpression(Methode, Parametres))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True only for BC30452 after rewriting the params. For BC32017 it fills the
    ''' explanation texts but returns False, and other error numbers return False. A non-Error type
    ''' reaches the end without a Return and so yields False by default.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As Projet.Erreur, ByVal e As System.EventArgs) As Boolean
        '--------BC30452------ Le Param2 utililise une mauvais variable

        'Param2 ne devrait pas être un tableau.

        '-----summary-------
        'Param2 must not be an array.


        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        '-------------------------------Récupération du texte selon la langue-----------------------------
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Ouvrir_Document_XML", _
                                                 GetType(Ouvrir_Document_XML).Assembly)
        '-----------------------------------------------------------------------------------------------
        If errorToResole.Type = Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30452" Then
                '-------On recherche la variable qui pose problème en la testant-------------
                For Each varia As Projet.Variable In Tools.GetCurrentProjectVariableList
                    ' Each array variable's `%(VARIABLE=name)%` marker is removed from both
                    ' params. For example, Param2 "%(VARIABLE=tab)%" with `tab` as an array
                    ' becomes empty.
                    If varia.Array = True Then
                        '------On la remplace par "Rien" dans les params
                        If Param1 <> Nothing Then
                            ' Replacing with Nothing deletes every occurrence of the marker.
                            Param1 = Param1.Replace("%(VARIABLE=" & varia.Name & ")%", Nothing)
                        End If
                        If Param2 <> Nothing Then
                            Param2 = Param2.Replace("%(VARIABLE=" & varia.Name & ")%", Nothing)
                        End If
                        '---------
                    End If
                Next
                ' In VB, comparing to Nothing is also true for an empty string, so an emptied
                ' param becomes a single space rather than staying empty.
                If Param1 = Nothing Then
                    Param1 = " "
                End If

                If Param2 = Nothing Then
                    Param2 = " "
                End If

                ' `String.Format` has no arguments here, so it yields the resource text for the
                ' current UI culture.
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                Return True
            End If
            '-------------------------------------------------------------
            If errorToResole.ErrorNumber = "BC32017" Then

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC32017"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC32017"))

                ' The texts are set even though False is returned.
                Return False
            End If

            Return False
        End If
    End Function
End Class

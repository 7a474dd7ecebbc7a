' Lets a user configure one action that copies the Value of a variable chosen in one combo box
' into a variable chosen in another, and turns those choices into Visual Basic CodeDom output.
' Main and Modify open the companion form and copy its two variable names and its editor state
' back into Param1, Param2, UseCustomVBCode and CustomVBCode. GetVBCode reads that state, and
' ResolveError repairs it after compile errors. Each entry point sets the UI culture before
' building the ResourceManager, so the strings it looks up follow the plugin's current culture.
Imports System.IO
Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports System.Windows
Imports System.ComponentModel
Imports CyvoLio.Plugins4
Imports System.Threading
Imports System.ComponentModel.Design

<Designer(GetType(Obtenir_Valeur_Noeud_XML_Designer))>
Public Class Obtenir_Valeur_Noeud_XML
    Inherits Plugins4.Action

    ''' <summary>
    ''' Fills the toolbox metadata and voice dictionary from localized resources, so every displayed
    ''' string depends on the culture set just before.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Valeur_Noeud_XML", GetType(Obtenir_Valeur_Noeud_XML).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Obtenir_Valeur_Noeud_XML
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")

            '-----------Vocal recognition-----------
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .References.Add("System.Xml.Linq, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        End With
    End Sub

    ''' <summary>
    ''' Creates a new action. The form starts without Param1, Param2 or editor text, and nothing is
    ''' stored unless the dialog returns OK.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Valeur_Noeud_XML", GetType(Obtenir_Valeur_Noeud_XML).Assembly)

        Using frm As New Obtenir_Valeur_Noeud_XML_Form
            frm.Tools = Tools
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                ' The editor text is wrapped as a snippet even when the custom editor was not
                ' used. GetVBCode ignores it in that case.
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Seeds the form with the current state and shows the stored custom statement as VB source
    ''' text. On Cancel, every field keeps its previous value.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Valeur_Noeud_XML", GetType(Obtenir_Valeur_Noeud_XML).Assembly)

        Using frm As New Obtenir_Valeur_Noeud_XML_Form
            frm.Param1 = Param1
            frm.Param2 = Param2
            frm.CodeEditor_Shown = UseCustomVBCode
            frm.CodeEditor_Used = UseCustomVBCode
            frm.Tools = Tools
            Dim output As New StringWriter
            ' When CustomVBCode is Nothing, the writer stays empty and the editor opens blank.
            If CustomVBCode IsNot Nothing Then
                Dim prov As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                prov.GenerateCodeFromStatement(CustomVBCode, output, New System.CodeDom.Compiler.CodeGeneratorOptions)
            End If
            output.Close()
            frm.CodeEditor_Text = output.ToString()
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)
                Me.Param1 = frm.Param1
                Me.Param2 = frm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code, when enabled, is returned for either value of fromFunction. Otherwise, only a
    ''' function context gets an assignment. For example, Param1 "node" and Param2 "result" give the
    ''' statement result = node.Value.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If Me.UseCustomVBCode Then
            Return CustomVBCode
        End If
        If fromFunction Then
            'Return :   ComboBox1 = (Param1).Value
            Dim codeAff As New System.CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param2), New System.CodeDom.CodeSnippetExpression(Param1 & ".Value"))
            Return codeAff
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Handles only errors of type 0. BC30452 is treated as fixed after the parameters are
    ''' rewritten. BC32017 only gets its explanation texts and stays unresolved.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As CyvoLio.SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.XMLPlugin.Obtenir_Valeur_Noeud_XML", GetType(Obtenir_Valeur_Noeud_XML).Assembly)

        If errorToResole.Type = 0 Then
            If errorToResole.ErrorNumber = "BC30452" Then
                'ParamXX =  " " au lieu de null --> A cause de CodeSnippetExpression de OnRefreshCodeButtonClick
                For Each var In Tools.GetCurrentProjectVariableList
                    ' For each project variable flagged as an array, its "%(VARIABLE=name)%" token
                    ' is removed from both parameters. A parameter that held only such a token
                    ' becomes empty.
                    If var.Array Then
                        If Param1 <> Nothing Then
                            Param1 = Param1.Replace("%(VARIABLE=" & var.Name & ")%", Nothing)
                        End If
                        If Param2 <> Nothing Then
                            Param2 = Param2.Replace("%(VARIABLE=" & var.Name & ")%", Nothing)
                        End If
                    End If
                Next
                ' In VB, comparing a String with Nothing also matches "", so an emptied parameter
                ' is set to a single space.
                If Param1 = Nothing Then Param1 = " "
                If Param2 = Nothing Then Param2 = " "

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
                Return True
            ElseIf errorToResole.ErrorNumber = "BC32017" Then
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC32017"))
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC32017"))
                Return False
            Else
                Return False
            End If
        Else
            ' A Boolean function returning Nothing yields False, so other error types also report
            ' as unresolved.
            Return Nothing
        End If
    End Function


End Class

' Defines a designer action that emits a statement storing the result of
' CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL() in the variable named by Param1. The
' constructor sets toolbox metadata, the helper code file and the assembly references the
' generated code needs. Main and Modify open Liste_Base_de_Donnees_PostgreSQL_Form and, on OK,
' copy back the custom-code flag, the editor text and Param1; Modify first turns any stored custom
' code back into text. GetVBCode returns that custom code or the generated assignment, and
' ResolveError explains two compiler errors and can declare the missing variable. Every entry
' point first sets the UI culture and points the shared Variables.RM at this action's resources.
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.CodeDom.Compiler
Imports CyvoLio.SZVB

<Designer(GetType(Liste_Base_de_Donnees_PostgreSQL_Designer))> Public Class Liste_Base_de_Donnees_PostgreSQL
    Inherits Plugins4.Action
    Sub New()
        'Load window language
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        ' Variables.RM is one shared slot, so Main, Modify and ResolveError each point it back at
        ' this action's resource set before any string is read.
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Base_de_Donnees_PostgreSQL", GetType(Liste_Base_de_Donnees_PostgreSQL).Assembly)

        With Me
            'Action name
            .DisplayName = Variables.RM.GetString("DisplayName")
            'Action description
            .Description = Variables.RM.GetString("Description")
            'Action category 
            .Category = Variables.RM.GetString("Category")
            'Action image 
            .ToolBoxImage = My.Resources.get_databases

            'This action has no type
            .CompatibleClass = False
            'Compatible with functions
            .CompatibleFonctions = True
            'Type of Help File
            .FileHelp = Variables.RM.GetString("Help_File")

            'Voice recognition words
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

            'This action is writed in VB. Code is in "CyvoLio.PostgreSQLPlugin.vb"
            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            'References
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            ' NpgsqlReferences is defined outside this class, and its entries are appended after
            ' the three references listed above.
            .References.AddRange(NpgsqlReferences)

        End With
    End Sub

    Public Overrides Function Main() As Boolean
        'Load Window language
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Base_de_Donnees_PostgreSQL", GetType(Liste_Base_de_Donnees_PostgreSQL).Assembly)

        ' Using disposes the form once the dialog closes, whether the user clicked OK or
        ' cancelled.
        Using ActionUI As Liste_Base_de_Donnees_PostgreSQL_Form = New Liste_Base_de_Donnees_PostgreSQL_Form
            ActionUI.Tools = Me.Tools
            If ActionUI.ShowDialog = DialogResult.OK Then
                Me.UseCustomVBCode = ActionUI.CodeEditor_Used
                ' The editor text is wrapped as a snippet even when the editor was not used, but
                ' GetVBCode ignores it unless UseCustomVBCode is True.
                Me.CustomVBCode = New CodeSnippetStatement(ActionUI.CodeEditor_Text)
                Me.Param1 = ActionUI.Param1
                Return True
            Else
                ' On cancel no field is touched, so the action keeps its earlier state.
                Return False
            End If
        End Using

    End Function

    Public Overrides Function Modify() As Boolean
        'Load Window language
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Base_de_Donnees_PostgreSQL", GetType(Liste_Base_de_Donnees_PostgreSQL).Assembly)

        Using ActionUI As Liste_Base_de_Donnees_PostgreSQL_Form = New Liste_Base_de_Donnees_PostgreSQL_Form
            ActionUI.Tools = Me.Tools
            ActionUI.Param1 = Me.Param1
            ActionUI.CodeEditor_Shown = Me.UseCustomVBCode
            ActionUI.CodeEditor_Used = Me.UseCustomVBCode

            'Get Custom Code
            Dim CodeTxt As IO.StringWriter = New IO.StringWriter()
            ' A new action has no custom code yet, so the editor then receives an empty string.
            If Me.CustomVBCode IsNot Nothing Then
                ' Rendering a CodeSnippetStatement writes its snippet text back out, so the editor
                ' gets what Main or an earlier Modify saved.
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Me.CustomVBCode, CodeTxt, New CodeGeneratorOptions)
            End If
            ' A closed StringWriter still returns its buffered text from ToString.
            CodeTxt.Close()
            ActionUI.CodeEditor_Text = CodeTxt.ToString

            If ActionUI.ShowDialog = DialogResult.OK Then
                Me.UseCustomVBCode = ActionUI.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(ActionUI.CodeEditor_Text)
                Me.Param1 = ActionUI.Param1
                Return True
            Else
                Return False
            End If
        End Using

    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        ' Custom code replaces the generated assignment completely.
        If Me.UseCustomVBCode = True Then
            Return Me.CustomVBCode
        Else

            'Define return VB code
            If fromFunction = True Then
                ' With Param1 = "Bases" this emits: Bases =
                ' CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL()
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL()"))
            Else
                ' Outside a function context nothing is generated.
                Return Nothing
            End If

        End If
    End Function


    ''' <summary>
    ''' Returns True only for BC30451, after the variable exists. BC30311 gets explanations but
    ''' returns False, and any other error falls through to the default False.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As CyvoLio.SZVB.Projet.Erreur, e As EventArgs) As Boolean
        'Load window language
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Base_de_Donnees_PostgreSQL", GetType(Liste_Base_de_Donnees_PostgreSQL).Assembly)

        If errorToResole.Type = CyvoLio.SZVB.Projet.Erreur.ErrorType.Error Then
            ' BC30311 is the VB "value cannot be converted" error and BC30451 is the "name is not
            ' declared" error.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Me.Param1)
                ' The format call has no arguments, so the resource text is used as it is.
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                'Check if variable exist
                Dim VariableExist As Boolean
                ' Scans the whole project variable list for an entry whose name equals Param1.
                For Each KeyVariable In Tools.GetCurrentProjectVariableList
                    If KeyVariable.Name = Param1 Then
                        VariableExist = True
                    End If
                Next
                If VariableExist = False Then
                    ' The variable is added only when no entry with that name exists, so resolving
                    ' the same error twice does not add it twice.
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Me.Param1)
                Return True
            End If
        End If

    End Function

End Class

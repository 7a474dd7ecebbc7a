' Defines a workflow action that emits a call to
' CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL. The constructor loads localized display
' texts and registers the assemblies that the generated code needs. Main and Modify open
' Ajouter_Colonne_PostgreSQL_Form to collect Param1 to Param4 and optional hand-written VB code,
' and they store the results only when the dialog returns OK. GetVBCode builds the CodeDom object
' from that stored state, and ResolveError fills in explanations for two compiler error numbers.
Imports System.Activities.Presentation

''' <summary>
''' The Designer attribute attaches the WPF designer class from the second file, which mirrors
''' Param1 and Param2 on the workflow surface.
''' </summary>
<System.ComponentModel.Designer(GetType(Ajouter_Colonne_PostgreSQL_Designer))> _
Public Class Ajouter_Colonne_PostgreSQL
    Inherits Plugins4.Action

    Public Sub New()
        ' The UI culture is set before the ResourceManager is created so that the GetString calls
        ' below return texts for the plugin's culture. Every entry point repeats this pair of
        ' lines.
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Colonne_PostgreSQL", GetType(Ajouter_Colonne_PostgreSQL).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.add_table_column
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Colonne_PostgreSQL", GetType(Ajouter_Colonne_PostgreSQL).Assembly)
        ' The Using block disposes the form whether the dialog is accepted or cancelled.
        Using ajouter_Colonne_PostgreSQL_Form As New Ajouter_Colonne_PostgreSQL_Form
            ajouter_Colonne_PostgreSQL_Form.Tools = Tools
            If ajouter_Colonne_PostgreSQL_Form.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The editor text is wrapped into a snippet even when the editor was not used.
                ' GetVBCode ignores it unless UseCustomVBCode is True.
                UseCustomVBCode = ajouter_Colonne_PostgreSQL_Form.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(ajouter_Colonne_PostgreSQL_Form.CodeEditor_Text)

                Param1 = ajouter_Colonne_PostgreSQL_Form.Param1
                Param2 = ajouter_Colonne_PostgreSQL_Form.Param2
                Param3 = ajouter_Colonne_PostgreSQL_Form.Param3
                Param4 = ajouter_Colonne_PostgreSQL_Form.Param4
                Return True
            End If
            ' On cancel, all stored parameters and code are left unchanged.
            Return False
        End Using
    End Function
    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Colonne_PostgreSQL", GetType(Ajouter_Colonne_PostgreSQL).Assembly)
        Using ajouter_Colonne_PostgreSQL_Form As New Ajouter_Colonne_PostgreSQL_Form
            ajouter_Colonne_PostgreSQL_Form.Tools = Tools
            ' The form is preloaded with the current values, so the dialog edits the existing
            ' settings rather than starting empty.
            ajouter_Colonne_PostgreSQL_Form.Param1 = Param1
            ajouter_Colonne_PostgreSQL_Form.Param2 = Param2
            ajouter_Colonne_PostgreSQL_Form.Param3 = Param3
            ajouter_Colonne_PostgreSQL_Form.Param4 = Param4

            ajouter_Colonne_PostgreSQL_Form.CodeEditor_Shown = UseCustomVBCode
            ajouter_Colonne_PostgreSQL_Form.CodeEditor_Used = UseCustomVBCode
            ' The stored statement is turned back into VB source text for the editor. When
            ' CustomVBCode is Nothing, the writer stays empty and the editor gets an empty string.
            Dim sw As New IO.StringWriter
            If CustomVBCode IsNot Nothing Then
                Dim provider As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                provider.GenerateCodeFromStatement(CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            ' StringWriter.ToString still returns the accumulated text after Close.
            sw.Close()
            ajouter_Colonne_PostgreSQL_Form.CodeEditor_Text = sw.ToString

            If ajouter_Colonne_PostgreSQL_Form.ShowDialog = Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = ajouter_Colonne_PostgreSQL_Form.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(ajouter_Colonne_PostgreSQL_Form.CodeEditor_Text)

                Param1 = ajouter_Colonne_PostgreSQL_Form.Param1
                Param2 = ajouter_Colonne_PostgreSQL_Form.Param2
                Param3 = ajouter_Colonne_PostgreSQL_Form.Param3
                Param4 = ajouter_Colonne_PostgreSQL_Form.Param4
                Return True
            End If
            Return False

        End Using
    End Function

    ''' <summary>
    ''' Custom code takes priority over the parameters. When fromFunction is False and no custom
    ''' code is used, the result is Nothing.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        End If
        If fromFunction Then
            ' In VB, comparing a String to Nothing with = is also True for an empty string. So a
            ' blank Param1 produces the bare call expression with no assignment.
            If Not Param1 = Nothing Then
                ' Param1 "res" and Param4 "integer" give: res =
                ' CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL(<Param2>, <Param3>,
                ' "integer"). Param2 and Param3 pass through TransformKeyVariables, while Param4
                ' is inserted between quotes as written.
                Dim target As New CodeDom.CodeVariableReferenceExpression(Param1)
                Return New CodeDom.CodeAssignStatement(target, New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, True, False) & ", """ & Param4 & """)"))
            Else
                ' Without a target variable, the call is returned as a plain expression, and its
                ' return value is not stored.
                Return New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, True, False) & ", """ & Param4 & """)")
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Only errors of type Error are examined. Other types reach End Function and return the
    ''' Boolean default False.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Colonne_PostgreSQL", GetType(Ajouter_Colonne_PostgreSQL).Assembly)
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            ' For BC30311, only the explanation texts are filled in, with Param1 inserted into the
            ' first message. Returning False leaves the error unresolved.
            If errorToResole.ErrorNumber = "BC30311" Then
				errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1) 
				 
				errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            End If
            ' For BC30451, Param1 is added to the project variables if no variable has that exact
            ' name. Returning True reports the error as handled.
            If errorToResole.ErrorNumber = "BC30451" Then
                Dim Find_Variable As Boolean = False
                ' The loop keeps scanning after a match. Find_Variable only records whether any
                ' name equalled Param1, so duplicates in the list do not matter.
                For Each var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If var.Name = Param1 Then
                        Find_Variable = True
                    End If
                Next
                If Find_Variable = False Then
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            End If
            ' Any other error number of type Error is left unresolved.
            Return False
        End If
    End Function

End Class

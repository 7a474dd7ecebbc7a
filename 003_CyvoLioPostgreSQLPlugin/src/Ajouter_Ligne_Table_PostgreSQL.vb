Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

''' <summary>
''' Adds a row to a table: Param1 is the table, Param2 the optional result variable, Param3 the
''' number of the first column the values fill (default "0") and Param4 the values joined by ";".
''' </summary>
<ComponentModel.Designer(GetType(Ajouter_Ligne_Table_PostgreSQL_Designer))>
Public Class Ajouter_Ligne_Table_PostgreSQL
    Inherits CyvoLio.Plugins4.Action

    ''' <summary>
    ''' The UI culture is set before the ResourceManager is created, so every GetString below
    ''' returns text in the language of Other.CurrentCulture.
    ''' </summary>
    Sub New()
        MyBase.New()

        'Spécifie la culture par défaut :
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Ligne_Table_PostgreSQL", GetType(Ajouter_Ligne_Table_PostgreSQL).Assembly)

        Me.DisplayName = RM.GetString("DisplayName")
        Me.Description = RM.GetString("Description")
        Me.Category = RM.GetString("Category")
        Me.ToolBoxImage = My.Resources.add_table_row
        ' GetVBCode below produces code only when fromFunction is True.
        Me.CompatibleClass = False
        Me.CompatibleFonctions = True
        Me.FileHelp = RM.GetString("Help_File")

        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

        ' ClassCode names the file holding the CyvoLio_PostgreSQLPlugin module, whose
        ' AddRowTable_PostgreSQL the generated call uses.
        Me.ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

        ' Assemblies the generated program needs for the Npgsql-based module.
        Me.References.Add("Npgsql.dll")
        Me.References.Add("Mono.Security.dll")
        Me.References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        Me.References.AddRange(NpgsqlReferences)
    End Sub

    ''' <summary>
    ''' Opens an empty dialog for a new step. On OK, the editor state and all four Params are copied
    ''' from the form; on Cancel, the action is left untouched and the method returns False.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Ligne_Table_PostgreSQL", GetType(Ajouter_Ligne_Table_PostgreSQL).Assembly)
        Using form As New Ajouter_Ligne_Table_PostgreSQL_Form()
            form.Tools = Me.Tools
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                ' The editor text is stored even when the editor is unused; GetVBCode reads it
                ' only while UseCustomVBCode is True.
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2
                Me.Param3 = form.Param3
                Me.Param4 = form.Param4
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Copies the Params into the form before ShowDialog so that its Load can fill the controls,
    ''' and reopens the editor when custom code was in use.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Ligne_Table_PostgreSQL", GetType(Ajouter_Ligne_Table_PostgreSQL).Assembly)
        Using form As New Ajouter_Ligne_Table_PostgreSQL_Form()
            form.Tools = Me.Tools
            form.Param1 = Me.Param1
            form.Param2 = Me.Param2
            form.Param3 = Me.Param3
            form.Param4 = Me.Param4
            form.CodeEditor_Shown = Me.UseCustomVBCode
            form.CodeEditor_Used = Me.UseCustomVBCode
            ' Without stored custom code, the editor starts with empty text.
            Dim sw As New IO.StringWriter
            ' A CodeSnippetStatement renders as its text verbatim, so the editor gets back exactly
            ' what was saved.
            If Me.CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Me.CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            form.CodeEditor_Text = sw.ToString
            ' On Cancel nothing changes, including the stored custom code.
            If form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                Me.CustomVBCode = New CodeDom.CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2
                Me.Param3 = form.Param3
                Me.Param4 = form.Param4
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' The call the form's refresh builds: AddRowTable_PostgreSQL(table, first column, list of
    ''' the values), assigned to Param2 when one is chosen.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        ' Custom code replaces the Params entirely while it is in use.
        If UseCustomVBCode Then
            Return Me.CustomVBCode
        End If
        If fromFunction Then
            Dim values As String = Nothing
            ' Param4 "a;b" gives the list {"a", "b"}; with no values the list is "{}".
            If Param4 <> Nothing Then
                ' Example: Param4 "A;B" makes values "A, B, "; TrimEnd(" ") leaves "A, B," and
                ' TrimEnd(",") gives "A, B". Split keeps empty pieces, so "A;;B" passes three
                ' values.
                For Each value As String In Param4.Split(";"c)
                    values &= Tools.TransformKeyVariables(value, True, True) & ", "
                Next
                values = values.TrimEnd(" "c).TrimEnd(","c)
            End If
            ' Param3 is the first column that the values fill: at run time, "1" with two values
            ' fills columns 1 and 2 and leaves column 0 to its default.
            Dim call_ As String = "CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL(" & Tools.TransformKeyVariables(Param1, True, False) & ", " & Tools.TransformKeyVariables(Param3, False, False) & ", New System.Collections.Generic.List(Of Object)({" & values & "}))"
            ' An empty Param2 counts as no variable, as Nothing does.
            If Param2 <> Nothing Then
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param2), New CodeDom.CodeSnippetExpression(call_))
            Else
                Return New CodeDom.CodeSnippetStatement(call_)
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' BC30311 is explained only; BC30451 declares the result variable Param2 when the project
    ''' has none of that name.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        ' Culture and resources are set again here, as in Main and Modify, before any message is
        ' read.
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Ajouter_Ligne_Table_PostgreSQL", GetType(Ajouter_Ligne_Table_PostgreSQL).Assembly)

        ' Only errors numbered BC30311 and BC30451 are handled; warnings and other errors fall
        ' through to False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param2)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' The name check keeps a repeated resolve from adding the same variable twice;
                ' True is returned whether or not one was added.
                If Not Tools.GetCurrentProjectVariableList().Any(Function(v) v.Name = Param2) Then
                    Tools.GetCurrentProjectVariableList().Add(New SZVB.Projet.Variable(Param2, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param2)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param2)
                Return True
            End If
        End If
        Return False
    End Function

End Class

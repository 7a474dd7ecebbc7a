Imports System.ComponentModel
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Resources
Imports System.Globalization
Imports System.Threading
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

''' <summary>
''' The table-listing step. Param1 names the variable that receives the tables, and Param2 is the
''' argument text passed to GetTables_PostgreSQL.
''' </summary>
<Designer(GetType(Liste_Table_Base_de_Donnees_PostgreSQL_Designer))>
Public Class Liste_Table_Base_de_Donnees_PostgreSQL
    Inherits Action

    'Creation of the action and set some properties
    Public Sub New()

        ' The culture is set before the ResourceManager is created so that the lookups below use
        ' the host's current language. Main, Modify and ResolveError repeat this before their own
        ' lookups.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Table_Base_de_Donnees_PostgreSQL", GetType(Liste_Table_Base_de_Donnees_PostgreSQL).Assembly)

        Me.DisplayName = RM.GetString("DisplayName")
        Me.Description = RM.GetString("Description")
        Me.Category = RM.GetString("Category")

        'Toolbox info
        Me.ToolBoxImage = My.Resources.gat_tables
        ' Usable only inside functions. This matches GetVBCode, which emits code only when
        ' fromFunction is True.
        Me.CompatibleClass = False
        Me.CompatibleFonctions = True
        Me.FileHelp = RM.GetString("Help_File")

        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

        'Add the VB code file for the action
        Me.ClassCode = "CyvoLio.PostgreSQLPlugin.vb"

        'Add the external libraries
        Me.References.Add("Npgsql.dll")
        ' Handed to the host as references so the generated code and ClassCode compile.
        Me.References.Add("Mono.Security.dll")
        Me.References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        Me.References.AddRange(NpgsqlReferences)

    End Sub

    'If at creation of the action, the user wants to Modify its properties.
    Public Overrides Function Main() As Boolean

        'Change the thread currentculture
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Table_Base_de_Donnees_PostgreSQL", GetType(Liste_Table_Base_de_Donnees_PostgreSQL).Assembly)

        'Display the create form
        Using form = New Liste_Table_Base_de_Donnees_PostgreSQL_Form()

            form.Tools = Me.Tools

            'If the user clicked the OK button
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                'Save the parameters entered by the user
                Me.UseCustomVBCode = form.CodeEditor_Used
                ' The editor text is stored even when CodeEditor_Used is False, and Modify reloads
                ' it into the editor.
                Me.CustomVBCode = New CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2

                'The return value is true (everything is good)
                Return True
            Else
                'Else, is another case the return value is false
                Return False
            End If

        End Using

    End Function

    'The Modify Properties function is similar to the Main() Function
    Public Overrides Function Modify() As Boolean

        'Change the thread currentculture
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Table_Base_de_Donnees_PostgreSQL", GetType(Liste_Table_Base_de_Donnees_PostgreSQL).Assembly)

        'Display the create form
        Using form = New Liste_Table_Base_de_Donnees_PostgreSQL_Form()

            form.Tools = Me.Tools

            'Set the parameters entered by the user
            form.Param1 = Me.Param1
            form.Param2 = Me.Param2

            'Set the CodeEditor values
            form.CodeEditor_Shown = Me.UseCustomVBCode
            ' The editor starts open and active only when custom code was already in use.
            form.CodeEditor_Used = Me.UseCustomVBCode

            Dim writer = New StringWriter()

            ' A step that has never been saved has no CustomVBCode, so the editor starts empty.
            If Me.CustomVBCode IsNot Nothing Then
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Me.CustomVBCode, writer, New CodeGeneratorOptions())
            End If

            writer.Close()
            form.CodeEditor_Text = writer.ToString()

            'If the user clicked the OK button
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                'Save the parameters entered by the user
                Me.UseCustomVBCode = form.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(form.CodeEditor_Text)

                Me.Param1 = form.Param1
                Me.Param2 = form.Param2

                'The return value is true (everything is good)
                Return True
            Else
                'Si un autre cas, retourne False
                Return False
            End If

        End Using

    End Function

    'This function is used to trigger the VB Code tha will be executed to run the action.
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject

        'If the user wants to overrides the dinamic code with his own code
        If Me.UseCustomVBCode Then
            ' Custom code replaces the generated statement entirely, whatever the value of
            ' fromFunction.
            Return Me.CustomVBCode
        End If

        ' Outside a function nothing is emitted.
        If fromFunction Then

            ' Example: with Param1 "tables", this produces "tables =
            ' CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(…)", where the argument is the
            ' transformed Param2.
            Return New CodeAssignStatement(
                        New CodeVariableReferenceExpression(Me.Param1),
                        New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(" _
                            + Me.Tools.TransformKeyVariables(Me.Param2, True, False) + ")"))

        End If

        Return Nothing

    End Function

    'This function is used when a error occure with a variable from the action. Take "Return True" if there is no error resolution process.
    Public Overrides Function ResolveError(errorToResole As CyvoLio.SZVB.Projet.Erreur, e As System.EventArgs) As Boolean

        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New ResourceManager("CyvoLio.PostgreSQLPlugin.Liste_Table_Base_de_Donnees_PostgreSQL", GetType(Liste_Table_Base_de_Donnees_PostgreSQL).Assembly)

        ' Non-fatal errors match neither branch and fall through, which returns False, the VB
        ' default for Boolean.
        If errorToResole.Type = Erreur.ErrorType.Error Then

            'If the Param1 does not exist

            If errorToResole.ErrorNumber = ("BC30311") Then
                'Error message
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))

                ' Only the messages are filled in here. The project is left unchanged.
                Return False

            ElseIf errorToResole.ErrorNumber = ("BC30451") Then
                'If Param1 is unknow

                Dim IsMatching As Boolean = False

                ' The scan does not stop at the first match. It only records whether any variable
                ' is named exactly Param1.
                For Each var As SZVB.Projet.Variable In Me.Tools.GetCurrentProjectVariableList()

                    If var.Name = Me.Param1 Then
                        IsMatching = True
                    End If

                Next

                ' The variable is added only when it is missing, so repeated calls create no
                ' duplicate.
                If IsMatching = False Then
                    Me.Tools.GetCurrentProjectVariableList().Add(New SZVB.Projet.Variable(Me.Param1, False, Nothing, Nothing, False))
                End If

                'Error message
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Me.Param1)

                ' True is returned after the variable has been ensured.
                Return True
            Else
                ' Any other fatal error gets no explanation and no repair.
                Return False
            End If

        End If

    End Function

End Class

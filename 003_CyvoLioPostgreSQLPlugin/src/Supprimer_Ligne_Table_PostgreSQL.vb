' Defines an action whose dialog collects three parameters and turns them into Visual Basic code
' that calls CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL. Main and Modify both run
' Supprimer_Ligne_Table_PostgreSQL_Form and copy Param1–Param3 and any hand-written code back only
' when the dialog returns OK. Modify first loads the current values into the form. GetVBCode later
' builds the code from those fields, or returns the hand-written snippet instead. ResolveError
' annotates compiler errors raised against that code and can declare a missing result variable.
' Each entry point sets the UI culture before recreating RM, so resource strings come out in
' Other.CurrentCulture.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.Metadata
Imports System.Activities.Presentation.PropertyEditing
Imports System.Activities.Presentation.Toolbox
Imports System.Activities.Presentation.View
Imports CyvoLio.Plugins4

''' <summary>
''' Links the action to the WPF designer that shows Param1–Param3 on the canvas and keeps them up to
''' date.
''' </summary>
<Designer(GetType(Supprimer_Ligne_Table_PostgreSQL_Designer))>
Public Class Supprimer_Ligne_Table_PostgreSQL : Inherits Action
    ''' <summary>
    ''' Sets toolbox metadata from localized resources, then lists the helper class file and
    ''' assemblies that the generated call depends on.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Ligne_Table_PostgreSQL", GetType(Supprimer_Ligne_Table_PostgreSQL).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.Resources.delete_table_row
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")


            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))


            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            ' NpgsqlReferences adds further entries to the same list after the three explicit
            ' ones.
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Ligne_Table_PostgreSQL", GetType(Supprimer_Ligne_Table_PostgreSQL).Assembly)

        Using frm As New Supprimer_Ligne_Table_PostgreSQL_Form
            frm.Tools = Tools
            ' Fields change only on OK; Cancel leaves the action unchanged and returns False.
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                ' The snippet is stored even when the editor is not used, so Modify can show it
                ' again later.
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)


                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3


                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Ligne_Table_PostgreSQL", GetType(Supprimer_Ligne_Table_PostgreSQL).Assembly)

        Using frm As New Supprimer_Ligne_Table_PostgreSQL_Form
            frm.Tools = Tools

            frm.Param1 = Param1
            frm.Param2 = Param2
            frm.Param3 = Param3


            ' Both editor flags mirror UseCustomVBCode as it was saved.
            frm.CodeEditor_Shown = UseCustomVBCode
            frm.CodeEditor_Used = UseCustomVBCode
            Dim CodeText As New System.IO.StringWriter
            ' Turns the stored snippet back into text through the VB CodeDom provider; with no
            ' snippet, the editor receives an empty string.
            If Not CustomVBCode Is Nothing Then System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, CodeText, New System.CodeDom.Compiler.CodeGeneratorOptions)
            CodeText.Close()
            frm.CodeEditor_Text = CodeText.ToString
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(frm.CodeEditor_Text)


                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3


                Return True
            Else
                Return False
            End If
        End Using
    End Function


    ''' <summary>
    ''' Hand-written code takes priority over the generated call; Param2 and Param3 pass through
    ''' Tools.TransformKeyVariables with different first flags before being spliced into the call
    ''' text.
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode = True Then
            Return CustomVBCode
        Else
            If fromFunction = True Then
                ' In VB, comparing a String to Nothing is also True for "", so an empty Param1
                ' yields the bare call expression without an assignment. Example: if Param1 is
                ' "nb" and the transformed Param2 and Param3 are a and b, the result is the
                ' statement nb = CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(a, b).
                If Not Param1 = Nothing Then
                    Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Param1), New System.CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, False, False) & ")"))
                Else
                    Return New System.CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, False, False) & ")")
                End If
            Else
                ' Outside a function context, no code is emitted.
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Attaches localized explanations to two VB compiler errors; True tells the caller that the
    ''' error has been handled.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Supprimer_Ligne_Table_PostgreSQL", GetType(Supprimer_Ligne_Table_PostgreSQL).Assembly)

        ' Errors that are not VB errors return False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            ' BC30311 is the VB "value cannot be converted" error; only an explanation that
            ' mentions Param1 is attached.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False 'Because it is not possible to resolve this error automatically.
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' BC30451 is the VB "name is not declared" error: Param1 is added as a project
                ' variable unless one with that exact name already exists, and the error counts as
                ' resolved.
                Dim _Exist As Boolean
                For Each _Var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If _Var.Name = Param1 Then _Exist = True
                Next
                If _Exist = False Then
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
End Class

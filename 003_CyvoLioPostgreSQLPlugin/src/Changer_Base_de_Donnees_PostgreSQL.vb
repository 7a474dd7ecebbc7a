' Adds a workflow action that puts a call to CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL
' into generated VB code and can store its result in a project variable. Main (on creation) and
' Modify (on edit) open Changer_Base_de_Donnees_PostgreSQL_Form. When the user confirms, they copy
' back Param1 (the target variable name), Param2 (the argument text) and the custom-code settings.
' GetVBCode later turns these fields into a CodeDom node, or returns the user's hand-written
' snippet instead. ResolveError explains compiler errors in that code and can declare a missing
' target variable.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Threading

<System.ComponentModel.Designer(GetType(Changer_Base_de_Donnees_PostgreSQL_Designer))> Public Class Changer_Base_de_Donnees_PostgreSQL
    Inherits Action

    Public Sub New()
        ' The UI culture is set before the resource manager is built, so the RM.GetString lookups
        ' use CyvoLio.Plugins4.Other.CurrentCulture. Main, Modify and ResolveError repeat these
        ' two lines, so their lookups follow the culture current at that moment.
        Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Changer_Base_de_Donnees_PostgreSQL", GetType(Changer_Base_de_Donnees_PostgreSQL).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.change_database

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
        Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Changer_Base_de_Donnees_PostgreSQL", GetType(Changer_Base_de_Donnees_PostgreSQL).Assembly)


        ' Using disposes the form on every path. The action's fields change only when the dialog
        ' returns OK, so Cancel leaves them untouched and Main returns False.
        Using frm = New Changer_Base_de_Donnees_PostgreSQL_Form
            frm.Tools = Tools
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                ' The editor text is stored even when the editor was not used, but GetVBCode
                ' ignores it unless UseCustomVBCode is True.
                CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Changer_Base_de_Donnees_PostgreSQL", GetType(Changer_Base_de_Donnees_PostgreSQL).Assembly)

        Using frm = New Changer_Base_de_Donnees_PostgreSQL_Form
            frm.Tools = Tools
            frm.Param1 = Param1
            frm.Param2 = Param2
            ' Both flags follow the saved choice, so an action that used custom code reopens with
            ' the editor visible and active.
            frm.CodeEditor_Shown = UseCustomVBCode
            frm.CodeEditor_Used = UseCustomVBCode


            Dim LeTextWriter As New System.IO.StringWriter
            ' A CodeSnippetStatement is written out as its literal text, so the editor shows
            ' exactly what was saved. With no saved code, the editor receives an empty string.
            If Not CustomVBCode Is Nothing Then CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(DirectCast(CustomVBCode, CodeStatement), LeTextWriter, New CodeGeneratorOptions())
            LeTextWriter.Close()
            frm.CodeEditor_Text = LeTextWriter.ToString

            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = frm.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject
        ' Custom code replaces the parameters entirely. Otherwise code is emitted only when
        ' fromFunction is True: an assignment statement when Param1 names a variable, else a bare
        ' call expression. In VB, Param1 = Nothing is also True for an empty string, so choosing
        ' the blank combo entry gives the bare call.
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                If Not Param1 = Nothing Then
                    Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ")"))
                Else
                    Return New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ")")
                End If
            Else
                Return Nothing
            End If
        End If
    End Function
    Public Overrides Function ResolveError(errorToResole As Erreur, e As System.EventArgs) As Boolean
        Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Changer_Base_de_Donnees_PostgreSQL", GetType(Changer_Base_de_Donnees_PostgreSQL).Assembly)

        ' Only errors of type Error are examined. A True result marks the error as resolved; False
        ' means only the explanation texts were filled in.
        If errorToResole.Type = Erreur.ErrorType.Error Then
            Select Case errorToResole.ErrorNumber
                Case "BC30311"  'Failed to convert value type to variable type
                    errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                    errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                    Return False
                Case "BC30451"  'Variable not declared
                    ' Example: with Param1 "Res" undeclared, the loop finds no "Res", so one
                    ' Variable named Res is appended, both texts are formatted with "Res", and the
                    ' method returns True. A later call finds Res and adds nothing, so no
                    ' duplicate is created.
                    Dim VariableExists As Boolean = False
                    For Each var In Tools.GetCurrentProjectVariableList
                        If var.Name = Param1 Then VariableExists = True
                    Next
                    If Not VariableExists Then Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False)) 'Here we resolve de current variable.
                    errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                    errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                    Return True
                Case Else
                    Return False
            End Select
        End If
        Return False
    End Function
End Class

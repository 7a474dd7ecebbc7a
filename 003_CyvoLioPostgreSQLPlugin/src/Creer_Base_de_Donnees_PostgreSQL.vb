' Defines a workflow-designer action that creates a PostgreSQL database by emitting a call to
' CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL, along with the WPF designer shown for it
' on the canvas. Main and Modify open Creer_Base_de_Donnees_PostgreSQL_Form and copy Param1,
' Param2 and any hand-edited code between the action and the dialog. GetVBCode later turns those
' fields into a CodeDom object, and ResolveError explains compiler errors raised against that
' call. Each entry point first resets the UI culture and the shared RM resource manager, because
' the dialog and the designer read their strings from RM.
Imports System.CodeDom
Imports System.Windows.Markup
Imports System.Activities.Presentation.Metadata
Imports System.Activities.Presentation.PropertyEditing

Imports System.Activities
Imports System.Windows
Imports System.ComponentModel
Imports System.Activities.Presentation
Imports System.Windows.Controls
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

''' <summary>
''' Action that emits a call to CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL. Param2 holds
''' the database name; Param1 holds the variable that receives the result and may be empty.
''' </summary>
<Designer(GetType(Creer_Base_de_Donnees_PostgreSQL_Designer))> Public Class Creer_Base_de_Donnees_PostgreSQL
    Inherits Action

    Public Sub New()
        ' The culture is set before RM is created so that each following GetString lookup resolves
        ' to the localized resource set.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Base_de_Donnees_PostgreSQL", GetType(Creer_Base_de_Donnees_PostgreSQL).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.create_database
            ' The action is offered only inside functions, not at class level, which matches
            ' GetVBCode returning Nothing when fromFunction is False.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            .ClassCode = "CyvoLio.PostgreSQLPlugin.vb"
            ' These assembly names are references for the generated program, which calls into
            ' Npgsql through the plugin class named in ClassCode.
            .References.Add("Npgsql.dll")
            .References.Add("Mono.Security.dll")
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            .References.AddRange(NpgsqlReferences)
        End With
    End Sub

    ''' <summary>
    ''' Creates a new action from the dialog and returns True only on OK, so a cancelled dialog
    ''' leaves every field untouched.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' RM must be assigned before the form is built, because the form's Load handler reads its
        ' captions from RM without setting it.
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Base_de_Donnees_PostgreSQL", GetType(Creer_Base_de_Donnees_PostgreSQL).Assembly)
        Using f As New Creer_Base_de_Donnees_PostgreSQL_Form
            f.Tools = Tools

            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = f.CodeEditor_Used
                ' The snippet is rebuilt even when the editor was not used, but GetVBCode only
                ' returns it while UseCustomVBCode is True.
                CustomVBCode = New CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Param1 = f.Param1
                Param2 = f.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Reopens the dialog prefilled with the current values and commits the edits only on OK.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Base_de_Donnees_PostgreSQL", GetType(Creer_Base_de_Donnees_PostgreSQL).Assembly)
        Using f As New Creer_Base_de_Donnees_PostgreSQL_Form
            f.Tools = Tools

            f.Param1 = Me.Param1
            f.Param2 = Me.Param2

            f.CodeEditor_Shown = UseCustomVBCode
            f.CodeEditor_Used = UseCustomVBCode
            Dim w As New System.IO.StringWriter
            ' The stored snippet is rendered back to text for the editor; when no snippet exists,
            ' the editor receives the empty writer output.
            If (CustomVBCode IsNot Nothing) Then CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, w, New CodeDom.Compiler.CodeGeneratorOptions)
            w.Close()
            f.CodeEditor_Text = w.ToString

            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = f.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Param1 = f.Param1
                Param2 = f.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Builds the action's code: either the user's custom snippet, or an assignment or bare call
    ''' generated from Param1 and Param2.
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code is returned before the fromFunction check, so it is emitted in any context.
        If UseCustomVBCode = True Then Return CustomVBCode

        If fromFunction = True Then
            ' VB treats Nothing as an empty string in this comparison, so both an unset and an
            ' empty Param1 take the bare-call branch.
            If Param1 <> Nothing Then
                ' With Param1 = "res", this produces res =
                ' CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(...), where the argument is
                ' Param2 after TransformKeyVariables.
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1), New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ")"))
            Else
                ' Without a target variable, the call is returned as an expression and its result
                ' is discarded.
                Return New CodeDom.CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(" & Tools.TransformKeyVariables(Param2, True, False) & ")")
            End If
        Else
            ' At class level no code is produced, consistent with CompatibleClass being False.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Adds explanations to VB compiler errors raised by this action's generated code. For BC30451
    ''' it also declares the missing variable and returns True.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, ByVal e As System.EventArgs) As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Base_de_Donnees_PostgreSQL", GetType(Creer_Base_de_Donnees_PostgreSQL).Assembly)

        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
            ' BC30311 is the VB "value cannot be converted" error, which here means Param1's type
            ' does not accept the call's result. The error only gets explanations and the method
            ' returns False.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                Dim isThere As Boolean = False
                ' The whole list is scanned without an early exit, and any matching name marks the
                ' variable as present, so Param1 is never added twice.
                For Each v In Tools.GetCurrentProjectVariableList
                    If v.Name = Param1 Then isThere = True
                Next
                If isThere = False Then Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            End If

            ' Unhandled error numbers return False. For other error types the function falls off
            ' its end, which yields False for a Boolean function.
            Return False
        End If
    End Function

End Class

''' <summary>
''' The on-canvas designer shows the target variable and the database name, and keeps them in step
''' with the action through its ActionChanged event.
''' </summary>
Public Class Creer_Base_de_Donnees_PostgreSQL_Designer
    Inherits ActivityDesigner

    ''' <summary>
    ''' Only Param1 and Param2 changes are mirrored; other property names are ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As System.Object, ByVal propertyName As String, ByVal e As System.EventArgs)
        If propertyName = "Param1" Then
            Me.ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).Param1
        End If
        If propertyName = "Param2" Then
            Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Creer_Base_de_Donnees_PostgreSQL", GetType(Creer_Base_de_Donnees_PostgreSQL).Assembly)

        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.Label2.Content = RM.GetString("Designer_Text2")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        ' The leading empty entry lets the user pick no variable, which makes GetVBCode emit a
        ' bare call.
        ComboBox1.Items.Add("")
        For Each v In CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList
            ' Array variables are excluded because the call's result is assigned to a plain
            ' variable.
            If v.Array = False Then Me.ComboBox1.Items.Add(v.Name)
        Next
        Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).Param1

        Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).Param2

        ' This subscription is paired with the RemoveHandler in Unloaded, so repeated load and
        ' unload cycles do not stack duplicate handlers.
        AddHandler CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).ActionChanged, AddressOf ActionChanged
    End Sub

    ''' <summary>
    ''' The variable list is rebuilt on each opening so that variables added since load appear. The
    ''' typed text is saved first because clearing the items resets the selection.
    ''' </summary>
    Private Sub ComboBox1_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownOpened
        Dim oldtext As String = Me.ComboBox1.Text
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("")

        For Each v In CType(Me.ModelItem.GetCurrentValue, Creer_Base_de_Donnees_PostgreSQL).Tools.GetCurrentProjectVariableList
            If v.Array = False Then Me.ComboBox1.Items.Add(v.Name)
        Next
        Me.ComboBox1.SelectedItem = oldtext
    End Sub
End Class

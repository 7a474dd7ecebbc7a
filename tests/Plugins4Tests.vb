Imports System.CodeDom
Imports CyvoLio.Plugins4

''' <summary>
''' Each test drives a real ActionForm and reads back its fields, the CodeDom it produces or the VB
''' text it returns.
''' </summary>
Public Class Plugins4Tests

    Private Class TestForm
        Inherits ActionForm

        ''' <summary>
        ''' Filled by the handlers in the order the events are raised. The test compares it as an
        ''' ordered sequence, so the order matters.
        ''' </summary>
        Public ReadOnly Heard As New List(Of String)
        Public Parsed As CodeCompileUnit

        Private Sub Form_OK(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
            Heard.Add("OK")
        End Sub

        Private Sub Form_Cancel(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
            Heard.Add("Cancel")
        End Sub

        Private Sub Form_Refresh(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
            Heard.Add("Refresh")
            ' The test overwrites this text before it parses, so Parsed reflects the test's own
            ' code rather than this line.
            CodeEditor_Text = "x = 1"
        End Sub

        Private Sub Form_Parse(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
            Heard.Add("Parse")
            Parsed = sender
        End Sub
    End Class

    Private Shared Function Statements(unit As CodeCompileUnit) As CodeStatementCollection
        ' Takes namespace 0, type 0 and member 0. It throws if any of these collections is empty,
        ' or if that member is not a CodeMemberMethod.
        Return DirectCast(unit.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
    End Function

    <Fact>
    Public Sub ActionForm_RaisesItsButtonsToTheDerivedForm_AndLeavesClosingToIt()
        NewTools()
        ' Set in the initializer, before Show, so the parse button exists when the test clicks it.
        Using form As New TestForm With {.ParseCode_Button_Visible = True}
            form.Show()
            Click(form, "OK_Button")
            Click(form, "Cancel_Button")
            Click(form, "ShowCode_Button")
            form.CodeEditor_Text = "r = CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL(""t"", ""c"", 2)"
            Click(form, "ParseCode_Button")

            ' "Refresh" comes from the ShowCode_Button click, not from a click on a refresh
            ' button.
            Assert.Equal({"OK", "Cancel", "Refresh", "Parse"}, form.Heard)
            Assert.True(form.Visible)
            Assert.Equal(DialogResult.None, form.DialogResult)
            Assert.True(form.CodeEditor_Shown)
            Dim assign = DirectCast(Statements(form.Parsed)(0), CodeAssignStatement)
            Assert.Equal("r", DirectCast(assign.Left, CodeVariableReferenceExpression).VariableName)
            Dim invoke = DirectCast(assign.Right, CodeMethodInvokeExpression)
            Assert.Equal("GetSingleValueOfRow_PostgreSQL", invoke.Method.MethodName)
            ' The expected array is Object(), so "t", "c" and the Integer 2 are compared with the
            ' primitive values the parser produced.
            Assert.Equal({"t", "c", 2}, invoke.Parameters.Cast(Of CodePrimitiveExpression).Select(Function(p) p.Value))
        End Using
    End Sub

    <Fact>
    Public Sub CodeEditor_MakesRoomInAShortDialog_AndGivesItBack()
        Dim action As New CyvoLio.XMLPlugin.Creer_Document_XML With {.Tools = NewTools()}
        Dim heights As New List(Of Integer), hidden As New List(Of String)
        ' The lambda records the client height before the editor opens and again after it closes.
        ' While the editor is shown, it checks that each named control is still visible.
        Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                        heights.Add(f.ClientSize.Height)
                                                        Messages(Sub() Click(f, "ShowCode_Button"))
                                                        ' Maps a control's bounds from its parent's
                                                        ' coordinates, through the screen, into the form's
                                                        ' client coordinates. This lets nested controls be
                                                        ' tested against ClientRectangle.
                                                        Dim place = Function(name As String)
                                                                        Dim c = Find(Of Control)(f, name)
                                                                        Return f.RectangleToClient(c.Parent.RectangleToScreen(c.Bounds))
                                                                    End Function
                                                        For Each name In {"VariablesComboBox1", "CodeEditor_Used_CheckBox", "RefreshCode_Button", "CodeEditor_TextBox", "OK_Button"}
                                                            ' Contains needs the whole rectangle inside, so a
                                                            ' control that is only partly clipped also counts as
                                                            ' hidden.
                                                            If Not f.ClientRectangle.Contains(place(name)) Then hidden.Add(name)
                                                        Next
                                                        If place("VariablesComboBox1").IntersectsWith(place("Code_Panel")) Then hidden.Add("VariablesComboBox1 under the editor")
                                                        Click(f, "ShowCode_Button")
                                                        heights.Add(f.ClientSize.Height)
                                                        Click(f, "Cancel_Button")
                                                    End Sub)
        Assert.Empty(hidden)
        ' Opening and then closing the editor must give back exactly the height the dialog started
        ' with.
        Assert.Equal(heights(0), heights(1))
    End Sub

    <Fact>
    Public Sub TransformKeyVariables_TurnsTypedTextIntoVB()
        Dim tools = NewTools()
        ' With True, True the text becomes a quoted literal and its inner quotes are doubled:
        ' Bonjour "toi" gives "Bonjour ""toi"" ".
        Assert.Equal("""Bonjour """"toi"""" """, tools.TransformKeyVariables("Bonjour ""toi"" ", True, True))
        Assert.Equal("42", tools.TransformKeyVariables("42", False, False))
        ' A variable marker splits the literal into a concatenation: "Bonjour " & texte & "!".
        Assert.Equal("""Bonjour "" & texte & ""!""", tools.TransformKeyVariables("Bonjour %(VARIABLE=texte)%!", True, False))
        Assert.Equal("nombre + 1", tools.TransformKeyVariables("%(VARIABLE=nombre)% + 1", False, False))
        ' The APPLICATION_PATH marker becomes My.Application.Info.DirectoryPath, joined to the
        ' quoted rest of the text.
        Assert.Equal("My.Application.Info.DirectoryPath & ""\a.xml""", tools.TransformKeyVariables("%(APPLICATION=APPLICATION_PATH)%\a.xml", True, True))
        ' Nothing gives an empty quoted literal rather than an empty string.
        Assert.Equal("""""", tools.TransformKeyVariables(Nothing, True, True))
    End Sub

End Class

Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.XMLPlugin

Public Class XmlPluginTests

    ''' <summary>
    ''' Written to the temporary file used by the Ouvrir test. The expected code embeds only the
    ''' path, so this content is never checked.
    ''' </summary>
    Private Const Xml = "<a><b>1</b><b>2</b></a>"

    ''' <summary>
    ''' Selects a variable by name in the named picker of an open form.
    ''' </summary>
    Private Shared Sub Pick(dialog As Form, picker As String, variable As String)
        Find(Of VariablesComboBox)(dialog, picker).SetSelectedVariableName(variable)
    End Sub

    ''' <summary>
    ''' Reads a picker's selection back so a reopened form can be checked against what was saved.
    ''' </summary>
    Private Shared Function Picked(dialog As Form, picker As String) As String
        Return Find(Of VariablesComboBox)(dialog, picker).GetSelectedVariableName()
    End Function

    <Fact>
    Public Sub CreerDocumentXML_KeepsTheChosenVariable_AndCreatesADocument()
        Dim tools = NewTools()
        Dim action As New Creer_Document_XML With {.Tools = tools}
        ' Main is the add path: choosing texte and clicking OK stores it in Param1.
        Assert.True(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                    Pick(f, "VariablesComboBox1", "texte")
                                                                    Click(f, "OK_Button")
                                                                End Sub))
        Dim shown As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                                      ' Modify must reopen with the saved variable before
                                                                      ' it is changed to nombre.
                                                                      shown = Picked(f, "VariablesComboBox1")
                                                                      Pick(f, "VariablesComboBox1", "nombre")
                                                                      Click(f, "OK_Button")
                                                                  End Sub))
        Assert.Equal("texte", shown)
        Assert.Equal("nombre", action.Param1)
        ' The generated document always carries a declaration of version "1.0", encoding "UTF-8"
        ' and no standalone value.
        Assert.Equal("nombre = New System.Xml.Linq.XDocument(New System.Xml.Linq.XDeclaration(""1.0"", ""UTF-8"", Nothing))", VB(action.GetVBCode(True)))
    End Sub

    <Fact>
    Public Sub OuvrirDocumentXML_KeepsTheFileAndVariable_AndLoadsTheFile()
        ' A fixed file name in the temp folder is overwritten on every run.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "XmlPluginTests.xml")
        IO.File.WriteAllText(path, Xml)
        Dim tools = NewTools()
        Dim action As New Ouvrir_Document_XML With {.Tools = tools}
        Assert.True(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                    ' The path box and ComboBox1 fill Param1 and Param2
                                                                    ' respectively.
                                                                    Find(Of ActionTextBox)(f, "Texte_Message_ActionTextBox").Text = path
                                                                    Pick(f, "ComboBox1", "texte")
                                                                    Click(f, "OK_Button")
                                                                End Sub))
        Dim shown As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                                      shown = Find(Of ActionTextBox)(f, "Texte_Message_ActionTextBox").Text & "|" & Picked(f, "ComboBox1")
                                                                      Pick(f, "ComboBox1", "nombre")
                                                                      Click(f, "OK_Button")
                                                                  End Sub))
        Assert.Equal(path & "|texte", shown)
        Assert.Equal({path, "nombre"}, {action.Param1, action.Param2})
        ' The path is placed between quotes as it stands.
        Assert.Equal("nombre = System.Xml.Linq.XDocument.Load(""" & path & """)", VB(action.GetVBCode(True)))
    End Sub

    <Fact>
    Public Sub ObtenirListeNoeudsXML_KeepsDocumentAndList_AndListsTheElements()
        Dim tools = NewTools()
        Dim action As New Obtenir_Liste_Noeuds_XML With {.Tools = tools}
        Assert.True(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                    ' VariablesComboBox1 chooses the document (Param1)
                                                                    ' and ComboBox1 chooses the list (Param2). Modify
                                                                    ' changes only the document.
                                                                    Pick(f, "VariablesComboBox1", "texte")
                                                                    Pick(f, "ComboBox1", "liste")
                                                                    Click(f, "OK_Button")
                                                                End Sub))
        Dim shown As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                                      shown = Picked(f, "VariablesComboBox1") & "|" & Picked(f, "ComboBox1")
                                                                      Pick(f, "VariablesComboBox1", "nombre")
                                                                      Click(f, "OK_Button")
                                                                  End Sub))
        Assert.Equal("texte|liste", shown)
        Assert.Equal({"nombre", "liste"}, {action.Param1, action.Param2})
        ' The elements are cast to Object so they fit a List(Of Object).
        Assert.Equal("liste = New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(nombre.Elements))", VB(action.GetVBCode(True)))
    End Sub

    <Fact>
    Public Sub ObtenirValeurNoeudXML_KeepsNodeAndResult_AndReadsTheValue()
        Dim tools = NewTools()
        Dim action As New Obtenir_Valeur_Noeud_XML With {.Tools = tools}
        Assert.True(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                    ' Here VariablesComboBox1 is the node (Param1) and
                                                                    ' ComboBox1 is the result (Param2). Modify swaps
                                                                    ' both.
                                                                    Pick(f, "VariablesComboBox1", "texte")
                                                                    Pick(f, "ComboBox1", "nombre")
                                                                    Click(f, "OK_Button")
                                                                End Sub))
        Dim shown As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf action.Modify, Sub(f)
                                                                      shown = Picked(f, "VariablesComboBox1") & "|" & Picked(f, "ComboBox1")
                                                                      Pick(f, "ComboBox1", "texte")
                                                                      Pick(f, "VariablesComboBox1", "nombre")
                                                                      Click(f, "OK_Button")
                                                                  End Sub))
        Assert.Equal("texte|nombre", shown)
        Assert.Equal({"nombre", "texte"}, {action.Param1, action.Param2})
        Assert.Equal("texte = nombre.Value", VB(action.GetVBCode(True)))
    End Sub

    <Fact>
    Public Sub CustomCode_ReplacesTheGeneratedOne_AndNothingIsEmittedOutsideAFunction()
        Dim tools = NewTools()
        Dim actions As Action() = {New Creer_Document_XML, New Ouvrir_Document_XML, New Obtenir_Liste_Noeuds_XML, New Obtenir_Valeur_Noeud_XML}
        For Each action In actions
            action.Tools = tools
            action.Param1 = "texte"
            action.Param2 = "nombre"
            ' With False, meaning outside a function, none of the four actions produces generated
            ' code.
            Assert.Null(action.GetVBCode(False))
        Next
        ' Even inside a function, Creer_Document_XML produces nothing while it has no target
        ' variable.
        Assert.Null(New Creer_Document_XML With {.Tools = tools}.GetVBCode(True))

        Dim creer = DirectCast(actions(0), Creer_Document_XML)
        Assert.True(Drive(Of ActionForm)(AddressOf creer.Modify, Sub(f)
                                                                     Click(f, "ShowCode_Button")
                                                                     f.CodeEditor_Text = "texte = Nothing"
                                                                     ' Setting CodeEditor_Used along with the text is
                                                                     ' what makes OK switch the action to custom code.
                                                                     f.CodeEditor_Used = True
                                                                     Click(f, "OK_Button")
                                                                 End Sub))
        Assert.True(creer.UseCustomVBCode)
        Assert.Equal("texte = Nothing", VB(creer.GetVBCode(False)))
        ' Custom code is returned with False as well as True, unlike generated code.
        Assert.Equal("texte = Nothing", VB(creer.GetVBCode(True)))
        Dim reopened As String = Nothing
        Assert.True(Drive(Of ActionForm)(AddressOf creer.Modify, Sub(f)
                                                                     ' On reopening, the editor must be shown with the
                                                                     ' stored custom text.
                                                                     reopened = f.CodeEditor_Shown & "|" & f.CodeEditor_Text.Trim()
                                                                     Click(f, "OK_Button")
                                                                 End Sub))
        Assert.Equal("True|texte = Nothing", reopened)
    End Sub

    <Fact>
    Public Sub ResolveError_DeclaresTheMissingVariableOnce_AndStripsArrayVariables()
        Dim tools = NewTools()
        Dim creer As New Creer_Document_XML With {.Tools = tools, .Param1 = "doc"}
        ' Resolving the same missing-variable error twice must declare doc only once.
        For i = 1 To 2
            Dim missing As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30451"}
            Assert.True(creer.ResolveError(missing, EventArgs.Empty))
            Assert.Contains("doc", missing.ErrorExplain)
        Next
        ' Only non-array variables named doc are counted, so an array of that name would not
        ' satisfy the check.
        Assert.Equal(1, tools.GetCurrentProjectVariableList().Where(Function(v) v.Name = "doc" AndAlso Not v.Array).Count())
        Dim wrongType As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30311"}
        ' This error is left unresolved, with False returned, but the explanation must still name
        ' doc.
        Assert.False(creer.ResolveError(wrongType, EventArgs.Empty))
        Assert.Contains("doc", wrongType.ErrorExplain)

        For Each action As Action In {New Ouvrir_Document_XML, New Obtenir_Liste_Noeuds_XML, New Obtenir_Valeur_Noeud_XML}
            action.Tools = tools
            ' The array token is removed wherever it appears: this Param1 becomes
            ' "\a.xml%(VARIABLE=texte)%", and Param2, made only of the token, becomes " ".
            action.Param1 = "%(VARIABLE=liste)%\a.xml%(VARIABLE=texte)%"
            action.Param2 = "%(VARIABLE=liste)%"
            Dim arrayUsed As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC30452"}
            Assert.True(action.ResolveError(arrayUsed, EventArgs.Empty))
            Assert.Equal({"\a.xml%(VARIABLE=texte)%", " "}, {action.Param1, action.Param2})
            ' Either the explanation or the solution text being filled is enough here.
            Assert.False(String.IsNullOrEmpty(arrayUsed.ErrorExplain & arrayUsed.ErrorSolutionExplain))
            Dim badExpression As New Erreur With {.Type = Erreur.ErrorType.Error, .ErrorNumber = "BC32017"}
            ' This error is not repaired, so False is returned, but an explanation is still
            ' written.
            Assert.False(action.ResolveError(badExpression, EventArgs.Empty))
            Assert.False(String.IsNullOrEmpty(badExpression.ErrorExplain))
        Next
    End Sub

    <Fact>
    Public Sub Forms_RefuseAnEmptyChoice()
        Dim tools = NewTools()
        For Each action As Action In {New Creer_Document_XML, New Ouvrir_Document_XML, New Obtenir_Liste_Noeuds_XML, New Obtenir_Valeur_Noeud_XML}
            action.Tools = tools
            Dim refusal As String = Nothing, stayedOpen As Boolean
            ' With nothing chosen, OK must be refused with a message and the form must stay open
            ' until Cancel. Param1 therefore stays Nothing.
            Assert.False(Drive(Of ActionForm)(AddressOf action.Main, Sub(f)
                                                                         refusal = RefusedOK(f)
                                                                         stayedOpen = f.Visible
                                                                         Click(f, "Cancel_Button")
                                                                     End Sub))
            Assert.False(String.IsNullOrEmpty(refusal))
            Assert.True(stayedOpen)
            Assert.Null(action.Param1)
        Next
    End Sub

End Class

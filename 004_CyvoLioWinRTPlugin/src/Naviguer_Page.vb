''' <summary>
''' Builds a WinRT page-navigation step. Main fills a new action from Naviguer_Page_Form. Modify
''' reopens that form with the stored values and the custom code shown as text. GetVBCode turns the
''' values into a CodeDom call of the form Me.Frame.Navigate(GetType(page), argument), assigned to a
''' variable when one is given. ResolveError explains two compiler errors. Every entry point that
''' shows text first sets the UI culture and the shared RM, and the form reads RM while it loads.
''' </summary>
<System.ComponentModel.Designer(GetType(Naviguer_Page_Designer))> _
Public Class Naviguer_Page
	Inherits CyvoLio.Plugins4.Action

	Public Sub New()

		' The culture is set before RM is created, so each GetString call returns text for the
		' plugin's current culture.
		System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
		RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Naviguer_Page", GetType(Naviguer_Page).Assembly)

		With Me
			.DisplayName = RM.GetString("DisplayName")
			.Description = RM.GetString("Description")
			.Category = RM.GetString("Category")
			.ToolBoxImage = My.Resources.Navigueur_Page
			.CompatibleClass = False
			.CompatibleFonctions = True
			.FileHelp = RM.GetString("Help_File")
			.TargetCompatibility = Compatibility.WinRT
			.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
			.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
			.Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
		End With

	End Sub

	''' <summary>
	''' Opens an empty form. On OK it copies the code-editor state and the five parameters into the
	''' action and returns True. On Cancel it returns False and the action stays unchanged.
	''' </summary>
	Public Overrides Function Main() As Boolean

		System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
		RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Naviguer_Page", GetType(Naviguer_Page).Assembly)

		Using Frm As New Naviguer_Page_Form
			Frm.Tools = Me.Tools
			If Frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				Me.UseCustomVBCode = Frm.CodeEditor_Used
				' The editor text is kept as a snippet even when custom code is off, so Modify can
				' show it again later.
				Me.CustomVBCode = New CodeDom.CodeSnippetStatement(Frm.CodeEditor_Text)
				Me.Param1 = Frm.Param1
				Me.Param2 = Frm.Param2
				Me.Param3 = Frm.Param3
				Me.Param4 = Frm.Param4
				Me.Param5 = Frm.Param5
				Return True
			Else
				Return False
			End If
		End Using

	End Function

	''' <summary>
	''' Works like Main, but first loads the form with the stored parameters. CodeEditor_Shown and
	''' CodeEditor_Used both follow UseCustomVBCode.
	''' </summary>
	Public Overrides Function Modify() As Boolean

		System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
		RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Naviguer_Page", GetType(Naviguer_Page).Assembly)

		Using Frm As New Naviguer_Page_Form
			Frm.Tools = Me.Tools
			Frm.Param1 = Me.Param1
			Frm.Param2 = Me.Param2
			Frm.Param3 = Me.Param3
			Frm.Param4 = Me.Param4
			Frm.Param5 = Me.Param5
			Frm.CodeEditor_Shown = Me.UseCustomVBCode
			Frm.CodeEditor_Used = Me.UseCustomVBCode

			' The VB CodeDom provider turns the stored snippet statement back into source text.
			' When CustomVBCode is Nothing, nothing is written and the editor receives an empty
			' string.
			Dim CodeStreamWriter As New System.IO.StringWriter
			If Me.CustomVBCode IsNot Nothing Then
				CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CType(Me.CustomVBCode, CodeDom.CodeStatement), CodeStreamWriter, New CodeDom.Compiler.CodeGeneratorOptions())
			End If
			CodeStreamWriter.Close()
			Frm.CodeEditor_Text = CodeStreamWriter.ToString

			If Frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				Me.UseCustomVBCode = Frm.CodeEditor_Used
				Me.CustomVBCode = New CodeDom.CodeSnippetStatement(Frm.CodeEditor_Text)
				Me.Param1 = Frm.Param1
				Me.Param2 = Frm.Param2
				Me.Param3 = Frm.Param3
				Me.Param4 = Frm.Param4
				Me.Param5 = Frm.Param5
				Return True
			Else
				Return False
			End If
		End Using

	End Function

	''' <summary>
	''' Custom code, when enabled, is returned as stored. Otherwise a call is built only when
	''' fromFunction is True, and the False case returns Nothing. Example: Param1 "MainPage", Param4
	''' "42" and Param2 "res" give res = Me.Frame.Navigate(GetType(MainPage), 42).
	''' </summary>
	Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject

		If Me.UseCustomVBCode Then
			Return Me.CustomVBCode
		Else
			If fromFunction Then
				Dim Instruction As CodeDom.CodeMethodInvokeExpression
				Dim Reference As New CodeDom.CodeThisReferenceExpression
				Instruction = New CodeDom.CodeMethodInvokeExpression(Reference, "Frame.Navigate", New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression("GetType(" & Me.Param1 & ")"), New CodeDom.CodeSnippetExpression(Me.Param4)})

				' An empty or blank Param2 means the result is discarded and the bare call is returned.
				If Trim(Me.Param2) = "" Then
					Return Instruction
				Else
					Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Me.Param2), Instruction)
				End If
			Else
				Return Nothing
			End If
		End If

	End Function

	''' <summary>
	''' Only entries of type Error are handled. Any other type reaches the end of the function and
	''' returns False, as do unknown error numbers.
	''' </summary>
	Public Overrides Function ResolveError(ByVal errorToResole As CyvoLio.SZVB.Projet.Erreur, ByVal e As System.EventArgs) As Boolean

		System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
		RM = New System.Resources.ResourceManager("CyvoLio.WinRTPlugin.Naviguer_Page", GetType(Naviguer_Page).Assembly)

		If errorToResole.Type = CyvoLio.SZVB.Projet.Erreur.ErrorType.Error Then
			' For BC30452, every %(VARIABLE=name)% placeholder that names an array variable is
			' removed from Param1 and Param2. For example, Param2 "%(VARIABLE=tab)%", where tab is
			' an array, becomes empty.
			If errorToResole.ErrorNumber = "BC30452" Then

				For Each Var As CyvoLio.SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList()
					If Var.Array Then
						If Not Me.Param1 = Nothing Then
							Me.Param1 = Me.Param1.Replace("%(VARIABLE=" & Var.Name & ")%", Nothing)
						End If
						If Not Me.Param2 = Nothing Then
							Me.Param2 = Me.Param2.Replace("%(VARIABLE=" & Var.Name & ")%", Nothing)
						End If
					End If
				Next

				' An emptied parameter becomes a single space. GetVBCode trims Param2, so " "
				' means no assignment target.
				If Me.Param1 = Nothing Then
					Me.Param1 = " "
				End If
				If Me.Param2 = Nothing Then
					Me.Param2 = " "
				End If

				errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30452"))
				errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30452"))
				Return True

			ElseIf errorToResole.ErrorNumber = "BC30451" Then

				' The BC30451 explanation is formatted with Param5 as its argument.
				errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Me.Param5)
				errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"))
				Return True

			Else
				Return False
			End If
		End If

	End Function

End Class

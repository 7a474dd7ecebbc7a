' Defines a workflow action that writes a call to
' CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL into the generated VB code. The constructor
' sets the toolbox texts, the image and the assembly references that code needs. Main and Modify
' open a form to edit seven Param values and an optional hand-written statement, and copy them
' back only when the dialog returns OK. GetVBCode turns those values into a statement, and
' ResolveError adds explanations to compile errors BC30311 and BC30451. Every method except
' GetVBCode first resets the UI culture and the shared Variables.RM so that localized strings come
' from this action's resource set.
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

''' <summary>
''' The designer below mirrors Param1 to Param3 on the workflow canvas and reads the project's
''' variables through this action's Tools.
''' </summary>
<Designer(GetType(Modifier_Ligne_Table_PostgreSQL_Designer))>
Public Class Modifier_Ligne_Table_PostgreSQL
	Inherits Action
	Public Sub New()
		' The culture is set before the resource manager is rebuilt so that GetString returns the
		' strings for the current interface language; Variables.RM is shared, so it must point
		' back at this action's resources.
		Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
		Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Modifier_Ligne_Table_PostgreSQL", GetType(Modifier_Ligne_Table_PostgreSQL).Assembly)


		'Nom de l'action
		Me.DisplayName = Variables.RM.GetString("DisplayName")
		'Description
		Me.Description = Variables.RM.GetString("Description")
		'Catégories
		Me.Category = Variables.RM.GetString("Category")
		'Image
		Me.ToolBoxImage = My.Resources.save_table_datagridview
		'Compatible avec les fonctions
		Me.CompatibleClass = False
		' The action is offered only inside functions, which matches GetVBCode producing code only
		' when fromFunction is True.
		Me.CompatibleFonctions = True
		'Fichier d'aide
		Me.[FileHelp] = Variables.RM.GetString("Help_File")

		Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
		Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

		'Références
		Me.ClassCode = "CyvoLio.PostgreSQLPlugin.vb"
		' These assemblies are added to the compiled project because the emitted call depends on
		' Npgsql and System.Data.
		Me.[References].Add("Npgsql.dll")
		Me.[References].Add("Mono.Security.dll")
		Me.[References].Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
		Me.[References].AddRange(NpgsqlReferences)

	End Sub


	Public Overrides Function Main() As Boolean

		Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
		Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Modifier_Ligne_Table_PostgreSQL", GetType(Modifier_Ligne_Table_PostgreSQL).Assembly)

		Using frm As Modifier_Ligne_Table_PostgreSQL_Form = New Modifier_Ligne_Table_PostgreSQL_Form()
		frm.Tools = Me.Tools
		If frm.ShowDialog() = DialogResult.OK Then
			' Cancel copies nothing back, so a newly dropped action keeps its defaults and the
			' caller receives False.
			Me.UseCustomVBCode = frm.CodeEditor_Used
			' The editor text is stored even when the editor is unused; only UseCustomVBCode
			' decides whether GetVBCode returns it.
			Me.CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
			Me.Param1 = frm.Param1
			Me.Param2 = frm.Param2
			Me.Param3 = frm.Param3
			Me.Param4 = frm.Param4
			Me.Param5 = frm.Param5
			Me.Param6 = frm.Param6
			Me.Param7 = frm.Param7
			Return True
		Else
			Return False
		End If
		End Using
	End Function

	Public Overrides Function Modify() As Boolean
		Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
		Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Modifier_Ligne_Table_PostgreSQL", GetType(Modifier_Ligne_Table_PostgreSQL).Assembly)

		Using frm As Modifier_Ligne_Table_PostgreSQL_Form = New Modifier_Ligne_Table_PostgreSQL_Form()
		frm.Tools = Me.Tools
		frm.Param1 = Me.Param1
		frm.Param2 = Me.Param2
		frm.Param3 = Me.Param3
		frm.Param4 = Me.Param4
		frm.Param5 = Me.Param5
		frm.Param6 = Me.Param6
		frm.Param7 = Me.Param7
		' The code editor opens already visible whenever custom code was in use the last time.
		frm.CodeEditor_Shown = Me.UseCustomVBCode
		frm.CodeEditor_Used = Me.UseCustomVBCode
		' The stored statement is printed back to text with the VB CodeDom generator so the editor
		' can show it; with no stored statement the editor text is an empty string.
		Dim sw1 As StringWriter = New StringWriter()
		If Me.CustomVBCode IsNot Nothing Then
			Dim provider1 As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
			provider1.GenerateCodeFromStatement(Me.CustomVBCode, sw1, New CodeGeneratorOptions())
		End If
		sw1.Close()
		frm.CodeEditor_Text = sw1.ToString()
		If frm.ShowDialog() = DialogResult.OK Then

			Me.UseCustomVBCode = frm.CodeEditor_Used
			Me.CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
			Me.Param1 = frm.Param1
			Me.Param2 = frm.Param2
			Me.Param3 = frm.Param3
			Me.Param4 = frm.Param4
			Me.Param5 = frm.Param5
			Me.Param6 = frm.Param6
			Me.Param7 = frm.Param7
			Return True
		Else
			Return False
		End If
		End Using
	End Function

	Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeObject
		' Custom code replaces the generated call completely, whatever the Param values are.
		If Me.UseCustomVBCode = True Then
			Return Me.CustomVBCode
		End If
		If fromFunction = True Then
			' In VB an empty string equals Nothing, so an empty Param1 gives a bare call. With
			' Param1 "res" the statement reads res =
			' CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL(p2, p3, p4, Param5), with
			' Param5 inserted exactly as written.
			If Me.Param1 <> Nothing Then
				' Param1 is the assignment target, so the call's result lands in the variable of
				' that name; Param3 is transformed with a different first flag than Param2 and
				' Param4.
				Return New CodeAssignStatement(New CodeVariableReferenceExpression(Me.Param1), New CodeSnippetExpression("CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL(" & Me.Tools.TransformKeyVariables(Me.Param2, True, False) & ", " & Me.Tools.TransformKeyVariables(Me.Param3, False, False) & ", " & Me.Tools.TransformKeyVariables(Me.Param4, True, False) & ", " & Param5 & ")"))
			Else
				Return New CodeSnippetStatement("CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL(" & Me.Tools.TransformKeyVariables(Me.Param2, True, False) & ", " & Me.Tools.TransformKeyVariables(Me.Param3, False, False) & ", " & Me.Tools.TransformKeyVariables(Me.Param4, True, False) & ", " & Param5 & ")")
			End If
		End If
		' Outside a function the action emits no code.
		Return Nothing
	End Function

	Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean
		Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
		Variables.RM = New Resources.ResourceManager("CyvoLio.PostgreSQLPlugin.Modifier_Ligne_Table_PostgreSQL", GetType(Modifier_Ligne_Table_PostgreSQL).Assembly)

		' Entries that are not errors reach End Function and therefore return the default False.
		If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Error Then
			' For this error only the explanation texts are filled in, and False leaves the error
			' unresolved.
			If errorToResole.ErrorNumber = "BC30311" Then
				'----
				' Explications de l'erreur
				errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Me.Param1)
				'----
				' Explications de la solution
				errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
				'----
				Return False
			ElseIf errorToResole.ErrorNumber = "BC30451" Then
				'La variable n'a pas été rencontré
				'Erreur possible : Faute de frappe, texte à la place d'une variable, variable non déclarée
				'----
				' Récupération de la solution dans la liste des variables
				Dim VariableExists As Boolean = False
				' The whole list is scanned for Param1, and a variable is added only when no entry
				' matches, so the project never gets a duplicate.
				For Each var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
					If var.Name = Param1 Then
						VariableExists = True

					End If
				Next
				If VariableExists = False Then Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
				' Explications de l'erreur
				errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Me.Param1)
				'----
				' Explications de la solution
				errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Me.Param1)
				'----
				Return True
			Else
				Return False
			End If
		End If
	End Function
End Class

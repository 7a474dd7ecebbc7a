' Stand-in for the visual programming tool's VB parser: turns the statements typed in an action's
' code editor into CodeDom, handing the parsing on to Roslyn. Not the tool's own code.
Imports System.CodeDom
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic
Imports Microsoft.CodeAnalysis.VisualBasic.Syntax

Namespace CyvoLio.SZVB.Parser

    Public Module VBCodeParser

        ''' <summary>
        ''' Returns a unit whose first namespace holds one type whose first member is a method with the
        ''' statements; a unit with no namespace when the code does not parse.
        ''' </summary>
        Public Function Parse(code As String) As CodeCompileUnit
            Dim unit As New CodeCompileUnit
            Dim source = "Module Code" & vbLf & "Async Sub Statements()" & vbLf & code & vbLf & "End Sub" & vbLf & "End Module"
            Dim tree = VisualBasicSyntaxTree.ParseText(source)
            If tree.GetDiagnostics().Any(Function(d) d.Severity = DiagnosticSeverity.Error) Then Return unit

            Dim method As New CodeMemberMethod With {.Name = "Statements"}
            Dim block = tree.GetRoot().DescendantNodes().OfType(Of MethodBlockSyntax)().First()
            For Each statement In block.Statements
                method.Statements.Add(ToStatement(statement))
            Next
            Dim type As New CodeTypeDeclaration("Code")
            type.Members.Add(method)
            Dim ns As New CodeNamespace
            ns.Types.Add(type)
            unit.Namespaces.Add(ns)
            Return unit
        End Function

        Private Function ToStatement(statement As StatementSyntax) As CodeStatement
            If TypeOf statement Is AssignmentStatementSyntax AndAlso statement.IsKind(SyntaxKind.SimpleAssignmentStatement) Then
                With DirectCast(statement, AssignmentStatementSyntax)
                    Return New CodeAssignStatement(ToExpression(.Left, False), ToExpression(.Right, False))
                End With
            ElseIf TypeOf statement Is ExpressionStatementSyntax Then
                Return New CodeExpressionStatement(ToExpression(DirectCast(statement, ExpressionStatementSyntax).Expression, True))
            ElseIf TypeOf statement Is CallStatementSyntax Then
                Return New CodeExpressionStatement(ToExpression(DirectCast(statement, CallStatementSyntax).Invocation, True))
            End If
            Return New CodeSnippetStatement(statement.ToString())
        End Function

        ''' <summary>
        ''' A call with empty parentheses is a call when it stands alone (asCall), and a property
        ''' reference where its value is used.
        ''' </summary>
        Private Function ToExpression(expression As ExpressionSyntax, asCall As Boolean) As CodeExpression
            Select Case True
                Case TypeOf expression Is LiteralExpressionSyntax
                    Return New CodePrimitiveExpression(DirectCast(expression, LiteralExpressionSyntax).Token.Value)
                Case TypeOf expression Is MeExpressionSyntax
                    Return New CodeThisReferenceExpression
                Case TypeOf expression Is IdentifierNameSyntax
                    Return New CodeVariableReferenceExpression(DirectCast(expression, IdentifierNameSyntax).Identifier.ValueText)
                Case TypeOf expression Is ParenthesizedExpressionSyntax
                    Return ToExpression(DirectCast(expression, ParenthesizedExpressionSyntax).Expression, False)
                Case TypeOf expression Is AwaitExpressionSyntax
                    Return ToExpression(DirectCast(expression, AwaitExpressionSyntax).Expression, asCall)
                Case TypeOf expression Is MemberAccessExpressionSyntax
                    With DirectCast(expression, MemberAccessExpressionSyntax)
                        Return New CodePropertyReferenceExpression(Target(.Expression), .Name.Identifier.ValueText)
                    End With
                Case TypeOf expression Is ObjectCreationExpressionSyntax
                    With DirectCast(expression, ObjectCreationExpressionSyntax)
                        Dim creation As New CodeObjectCreateExpression(.Type.ToString())
                        creation.Parameters.AddRange(Arguments(.ArgumentList))
                        Return creation
                    End With
                Case TypeOf expression Is InvocationExpressionSyntax
                    Return ToInvocation(DirectCast(expression, InvocationExpressionSyntax), asCall)
            End Select
            Return New CodeSnippetExpression(expression.ToString())
        End Function

        Private Function ToInvocation(invocation As InvocationExpressionSyntax, asCall As Boolean) As CodeExpression
            Dim owner As CodeExpression = Nothing
            Dim name As SimpleNameSyntax
            If TypeOf invocation.Expression Is MemberAccessExpressionSyntax Then
                With DirectCast(invocation.Expression, MemberAccessExpressionSyntax)
                    owner = Target(.Expression)
                    name = .Name
                End With
            ElseIf TypeOf invocation.Expression Is SimpleNameSyntax Then
                name = DirectCast(invocation.Expression, SimpleNameSyntax)
            Else
                Return New CodeSnippetExpression(invocation.ToString())
            End If

            Dim args = Arguments(invocation.ArgumentList)
            If args.Length = 0 AndAlso Not asCall AndAlso TypeOf name IsNot GenericNameSyntax Then
                Return New CodePropertyReferenceExpression(owner, name.Identifier.ValueText)
            End If
            Dim method As New CodeMethodReferenceExpression(owner, name.Identifier.ValueText)
            If TypeOf name Is GenericNameSyntax Then
                For Each typeArgument In DirectCast(name, GenericNameSyntax).TypeArgumentList.Arguments
                    method.TypeArguments.Add(typeArgument.ToString())
                Next
            End If
            Return New CodeMethodInvokeExpression(method, args)
        End Function


        Private Function Arguments(list As ArgumentListSyntax) As CodeExpression()
            If list Is Nothing Then Return {}
            Return list.Arguments.Select(Function(a) If(TypeOf a Is SimpleArgumentSyntax, ToExpression(DirectCast(a, SimpleArgumentSyntax).Expression, False), New CodeSnippetExpression(""))).ToArray()
        End Function

        ''' <summary>The object a member is read on; Nothing inside a With block.</summary>
        Private Function Target(expression As ExpressionSyntax) As CodeExpression
            If expression Is Nothing Then Return Nothing
            Return ToExpression(expression, False)
        End Function

    End Module

End Namespace

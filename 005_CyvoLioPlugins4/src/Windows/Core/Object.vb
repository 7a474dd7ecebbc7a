' Wraps one designer or CodeDom object with its full name, declared type and optional file name,
' and derives ControlType, a type-name string, from it. The constructor picks how to read that
' name from the passed ObjectType, so ObjectType must match the object's real type or the cast
' throws.
Imports System.CodeDom
Imports CyvoLio.SZC.WPFDesigner

Namespace Windows.Core
    Public Class [Object]

#Region " Fields "

        Private _FullName As String
        Private _Object As Object
        Private _ObjectType As System.Type
        Private _FileName As String
        Private _ControlType As String

#End Region

#Region " Constructors "

        Public Sub New(ByVal _FullName As String, ByVal _Object As Object, ByVal _ObjectType As System.Type, Optional ByVal _FileName As String = "")
            Me.FullName = _FullName
            Me.Object = _Object
            Me.ObjectType = _ObjectType
            Me.FileName = _FileName

            Dim tpe As System.Type = _ObjectType
            ' Types are compared exactly, so subclasses of these three types, like any other type,
            ' leave ControlType Nothing.
            If tpe Is GetType(CodeMemberField) Then
                Me.ControlType = CType(_Object, CodeMemberField).Type.BaseType
            ElseIf tpe Is GetType(CodeTypeDeclaration) Then
                ' Uses the first base type only, so a declaration with no base types throws here.
                Me.ControlType = CType(_Object, CodeTypeDeclaration).BaseTypes(0).BaseType
            ElseIf tpe Is GetType(DesignItem) Then
                ' Gives the component's namespace-qualified CLR type name, while the CodeDom
                ' branches give the BaseType string of the type reference.
                Me.ControlType = CType(_Object, DesignItem).ComponentType.FullName
            End If
        End Sub

#End Region

#Region " Properties "

        Public Property FullName As String
            Get
                Return _FullName
            End Get
            Set(ByVal value As String)
                _FullName = value
            End Set
        End Property

        Public Property [Object] As Object
            Get
                Return _Object
            End Get
            Set(ByVal value As Object)
                _Object = value
            End Set
        End Property

        Public Property ObjectType As System.Type
            Get
                Return _ObjectType
            End Get
            Set(ByVal value As System.Type)
                _ObjectType = value
            End Set
        End Property

        Public Property [FileName] As String
            Get
                Return _FileName
            End Get
            Set(ByVal value As String)
                _FileName = value
            End Set
        End Property

        Public Property [ControlType] As String
            Get
                Return _ControlType
            End Get
            Set(ByVal value As String)
                _ControlType = value
            End Set
        End Property

#End Region

    End Class
End Namespace

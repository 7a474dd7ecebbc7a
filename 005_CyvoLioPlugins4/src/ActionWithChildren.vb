Imports System.ComponentModel

''' <summary>
''' An action that contains child actions
''' </summary>
<Designer(GetType(ActionDesigner))>
Public Class ActionWithChildren
  Inherits Action

#Region ""
  Public Sub New()
    MyBase.New
    ' Each instance gets its own empty list, so children aren't shared.
    Children_Actions = New List(Of Action)
  End Sub
#End Region

End Class

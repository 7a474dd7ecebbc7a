Imports System.Activities.Presentation

''' <summary>
''' The WPF view of an action with children in the tool's workflow designer. Compiled only: WPF does
''' not run here.
''' </summary>
Public Class ActionDesigner
    Inherits ActivityDesigner
End Class

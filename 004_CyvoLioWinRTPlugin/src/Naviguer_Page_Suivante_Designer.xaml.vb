''' <summary>
''' Class with no members or behaviour of its own in this code.
''' </summary>
Public Class Naviguer_Page_Suivante_Designer

End Class

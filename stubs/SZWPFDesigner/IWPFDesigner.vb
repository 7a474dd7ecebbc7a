' Stand-in for the maker's SZWPFDesigner.Interfaces.IWPFDesigner, only so that the 004 XAML
' compiles. Not the maker's code.
Namespace Interfaces
    Public Interface IWPFDesigner
        Property DesignerScale As Double
    End Interface
End Namespace

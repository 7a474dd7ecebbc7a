Option Strict On
Option Explicit On


Partial Public Class Partager_Texte_Designer
    
    '''<summary>
    '''TextBlock1 control.
    '''</summary>
    Friend WithEvents TextBlock1 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Label1 control.
    '''</summary>
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox1 control.
    '''</summary>
    Friend WithEvents TextBox1 As Global.System.Windows.Controls.TextBox
End Class

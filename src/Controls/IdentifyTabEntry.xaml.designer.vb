Option Strict On
Option Explicit On


Namespace Controls
Partial Public Class IdentifyTabEntry
    
    '''<summary>
    '''imgAttr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents imgAttr As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''dtaAttributes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents dtaAttributes As Global.System.Windows.Controls.DataGrid
End Class
End Namespace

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
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/albefenSilverlight;component/Controls/IdentifyTabEntry.xaml", Global.System.UriKind.Relative))
        Me.imgAttr = CType(Me.FindName("imgAttr"), Global.System.Windows.Controls.Image)
        Me.dtaAttributes = CType(Me.FindName("dtaAttributes"), Global.System.Windows.Controls.DataGrid)
    End Sub
End Class
End Namespace

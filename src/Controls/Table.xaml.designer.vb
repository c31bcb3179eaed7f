Option Strict On
Option Explicit On


Namespace Controls
Partial Public Class Table
    Inherits Global.System.Windows.Controls.UserControl
    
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/albefenSilverlight;component/Controls/Table.xaml", Global.System.UriKind.Relative))
        Me.dtaAttributes = CType(Me.FindName("dtaAttributes"), Global.System.Windows.Controls.DataGrid)
    End Sub
End Class
End Namespace

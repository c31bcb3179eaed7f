Option Strict On
Option Explicit On


Namespace Controls
Partial Public Class IdentifyChartEntry
    
    '''<summary>
    '''chrtAttributes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents chrtAttributes As Global.System.Windows.Controls.DataVisualization.Charting.Chart
    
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/albefenSilverlight;component/Controls/IdentifyChartEntry.xaml", Global.System.UriKind.Relative))
        Me.chrtAttributes = CType(Me.FindName("chrtAttributes"), Global.System.Windows.Controls.DataVisualization.Charting.Chart)
    End Sub
End Class
End Namespace

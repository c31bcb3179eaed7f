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
End Class
End Namespace

Option Strict On
Option Explicit On


Namespace Controls
Partial Public Class Toolbar
    Inherits Global.System.Windows.Controls.UserControl
    
    Friend WithEvents btnZoomIn As Global.System.Windows.Controls.RadioButton
    Friend WithEvents btnZoomOut As Global.System.Windows.Controls.RadioButton
    Friend WithEvents btnPan As Global.System.Windows.Controls.RadioButton
    Friend WithEvents btnFullExtent As Global.System.Windows.Controls.Button
    Friend WithEvents btnExtentPrevious As Global.System.Windows.Controls.Button
    Friend WithEvents btnExtentNext As Global.System.Windows.Controls.Button
    Friend WithEvents btnIdentify As Global.System.Windows.Controls.RadioButton
    Friend WithEvents btnCoord As Global.System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents btnMeasure As Global.System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents btnPrint As Global.System.Windows.Controls.Button
    Friend WithEvents btnHelp As Global.System.Windows.Controls.Button
    Friend WithEvents btnFullScreen As Global.System.Windows.Controls.Button
    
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/albefenSilverlight;component/Controls/Toolbar.xaml", Global.System.UriKind.Relative))
        Me.btnZoomIn = CType(Me.FindName("btnZoomIn"), Global.System.Windows.Controls.RadioButton)
        Me.btnZoomOut = CType(Me.FindName("btnZoomOut"), Global.System.Windows.Controls.RadioButton)
        Me.btnPan = CType(Me.FindName("btnPan"), Global.System.Windows.Controls.RadioButton)
        Me.btnFullExtent = CType(Me.FindName("btnFullExtent"), Global.System.Windows.Controls.Button)
        Me.btnExtentPrevious = CType(Me.FindName("btnExtentPrevious"), Global.System.Windows.Controls.Button)
        Me.btnExtentNext = CType(Me.FindName("btnExtentNext"), Global.System.Windows.Controls.Button)
        Me.btnIdentify = CType(Me.FindName("btnIdentify"), Global.System.Windows.Controls.RadioButton)
        Me.btnCoord = CType(Me.FindName("btnCoord"), Global.System.Windows.Controls.Primitives.ToggleButton)
        Me.btnMeasure = CType(Me.FindName("btnMeasure"), Global.System.Windows.Controls.Primitives.ToggleButton)
        Me.btnPrint = CType(Me.FindName("btnPrint"), Global.System.Windows.Controls.Button)
        Me.btnHelp = CType(Me.FindName("btnHelp"), Global.System.Windows.Controls.Button)
        Me.btnFullScreen = CType(Me.FindName("btnFullScreen"), Global.System.Windows.Controls.Button)
    End Sub
End Class
End Namespace

Option Strict On
Option Explicit On


Namespace Controls
Partial Public Class DataContainer
    
    Friend WithEvents tbiLegend As Global.System.Windows.Controls.TabItem
    Friend WithEvents toolIdentify As Global.System.Windows.Controls.StackPanel
    Friend WithEvents tbiTools As Global.System.Windows.Controls.TabItem
    Friend WithEvents txtMapScale As Global.System.Windows.Controls.TextBox
    Friend WithEvents toolCoords As Global.System.Windows.Controls.TextBox
    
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/albefenSilverlight;component/Controls/DataContainer.xaml", Global.System.UriKind.Relative))
        Me.tbiLegend = CType(Me.FindName("tbiLegend"), Global.System.Windows.Controls.TabItem)
        Me.toolIdentify = CType(Me.FindName("toolIdentify"), Global.System.Windows.Controls.StackPanel)
        Me.tbiTools = CType(Me.FindName("tbiTools"), Global.System.Windows.Controls.TabItem)
        Me.txtMapScale = CType(Me.FindName("txtMapScale"), Global.System.Windows.Controls.TextBox)
        Me.toolCoords = CType(Me.FindName("toolCoords"), Global.System.Windows.Controls.TextBox)
    End Sub
End Class
End Namespace

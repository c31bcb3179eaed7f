Option Strict On
Option Explicit On


Partial Public Class MainPage
    
    Friend WithEvents uisMap As Global.albefen.Silverlight.Client.Map
    Friend WithEvents uisToolbar As Global.albefen.Silverlight.Controls.Toolbar
    Friend WithEvents uisDataContainer As Global.albefen.Silverlight.Controls.DataContainer
    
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/albefenSilverlight;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.uisMap = CType(Me.FindName("uisMap"), Global.albefen.Silverlight.Client.Map)
        Me.uisToolbar = CType(Me.FindName("uisToolbar"), Global.albefen.Silverlight.Controls.Toolbar)
        Me.uisDataContainer = CType(Me.FindName("uisDataContainer"), Global.albefen.Silverlight.Controls.DataContainer)
    End Sub
End Class

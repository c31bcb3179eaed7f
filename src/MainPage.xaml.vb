Imports System.Windows.Controls
Imports albefen.Silverlight.Client.Toolkit

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
        '' the toolbar steps through the map's extent history and the data container follows the mouse on the map
        Me.uisToolbar.Extents = Me.uisMap.ExtentManager
        AddHandler Me.uisMap.CoordChanged, AddressOf Me.uisDataContainer.Map_CoordChanged
        DirectCast(Me.uisDataContainer.tbiLegend.Content, ScrollViewer).Content = New Legend(Me.uisMap)
    End Sub

    Private Sub uisToolbar_FullExtentClicked(ByVal sender As Object, ByVal e As EventArgs) Handles uisToolbar.FullExtentClicked
        Me.uisMap.ZoomToFullExtent()
    End Sub
End Class

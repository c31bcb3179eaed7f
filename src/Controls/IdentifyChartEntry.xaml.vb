' Shows one identify record as a column chart, with its axes and title driven by chart settings.
' The constructor stores the layer, the record ID and the settings, and looks up the chart from
' the XAML. It then filters the record's attributes into the first series. Expanding or clicking
' the entry flashes the record's feature on its layer.
Imports albefen.Silverlight.Client
Imports albefen.Silverlight.My.Resources
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Input

Namespace Controls
Partial Public Class IdentifyChartEntry
    Inherits UserControl

    Private Const _cnstChartName As String = "chrtAttributes"

    Private _objDataChart As Chart
    Private _objChartSettings As Helpers.ChartSettings
    Private _strRecID As String
    Private _objFLayer As FeatureLayer

    Public Sub New(ByVal inLayer As FeatureLayer, ByVal inRecord As Record, ByVal inChartSettings As Helpers.ChartSettings)
        InitializeComponent()
        _objChartSettings = inChartSettings
        _strRecID = inRecord.RecID
        _objFLayer = inLayer
        ' This relies on the XAML element named chrtAttributes, and it must run before
        ' BindIdentifyData, which uses the chart.
        _objDataChart = Me.FindName(_cnstChartName)
        Me.DataContext = inRecord

        BindIdentifyData(inRecord.Attributes)
    End Sub

    Public ReadOnly Property ID() As String
        Get
            Return _strRecID
        End Get
    End Property

    Private Sub BindIdentifyData(ByVal attributes As List(Of Client.Attribute))
        ' Without settings nothing is bound, and the chart keeps its XAML defaults.
        If _objChartSettings Is Nothing Then Return

        Dim dblParsed As Double
        Dim objFilteredAttributes As New List(Of Client.Attribute)

        Dim objColumnSeries As ColumnSeries
        Dim strTitle As String = String.Empty

        For Each objAttr As Client.Attribute In attributes
            'filter out attributes that are not in the selected fields in the Charting-settings ...
            If Double.TryParse(objAttr.Value, dblParsed) Then
                If _objChartSettings.FieldNames.Contains(objAttr.FieldID) Then
                    objFilteredAttributes.Add(objAttr)
                End If
            End If

            ' The title field is matched whether or not its value is numeric, comparing against
            ' the lowercased FieldID. If several attributes match, the last one wins.
            If _objChartSettings.TitleFieldName = objAttr.FieldID.ToLower Then
                strTitle = objAttr.Value
            End If

        Next

        'bind the chart data
        objColumnSeries = _objDataChart.Series(0)
        ' This assumes the first series declared in the XAML is a ColumnSeries.
        If Not objColumnSeries Is Nothing Then
            objColumnSeries.ItemsSource = objFilteredAttributes
        End If

        'bind properties of the chart 
        If Not _objChartSettings Is Nothing Then
            Dim strTypeName As String
            ' Axes are told apart by their lowercased type name: a category axis gets XAxisText
            ' and a linear axis gets YAxisText. Any other axis type is left unchanged.
            For Each objAxis As IAxis In _objDataChart.Axes
                strTypeName = objAxis.GetType.Name.ToLower
                If strTypeName = "CategoryAxis".ToLower Then
                    Dim objCatAxis As CategoryAxis = CType(objAxis, CategoryAxis)
                    objCatAxis.Title = _objChartSettings.XAxisText
                    objCatAxis = Nothing
                ElseIf strTypeName = "LinearAxis".ToLower Then
                    Dim objLinAxis As LinearAxis = CType(objAxis, LinearAxis)
                    objLinAxis.Title = _objChartSettings.YAxisText
                    objLinAxis = Nothing
                End If
            Next
            ' An empty title keeps whatever title the XAML sets.
            If Not String.IsNullOrEmpty(strTitle) Then
                _objDataChart.Title = strTitle
            End If
        End If
    End Sub

    Public Sub Expander_Expanded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' The record ID identifies the feature for the layer to flash.
        _objFLayer.FlashElement(_strRecID)
    End Sub

	Public Sub Expander_MouseLeftButtonUp(ByVal sender As Object, ByVal e As Input.MouseButtonEventArgs)
		_objFLayer.FlashElement(_strRecID)
	End Sub
End Class
End Namespace

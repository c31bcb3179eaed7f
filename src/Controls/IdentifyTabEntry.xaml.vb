' Shows one identify record as an attribute grid, followed by an optional hyperlink button and an
' optional image. The constructor stores the layer and the record ID, looks up the grid, and binds
' the record. A positive maximum width fixes the grid's width; otherwise the grid stretches. On
' each resize, the second grid column is widened to fill the space left by the first. Expanding or
' clicking the entry flashes the feature.
Imports albefen.Silverlight.Client
Imports albefen.Silverlight.My.Resources
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Input

Namespace Controls
Partial Public Class IdentifyTabEntry
    Inherits UserControl

    Private Const _cnstDataGridName As String = "dtaAttributes"

    Private _dblMaxWidth As Double
    Private _objDataGrid As DataGrid
    Private _strRecID As String
    Private _objFLayer As Client.FeatureLayer

    Public Sub New(ByVal inLayer As Client.FeatureLayer, ByVal inRecord As Record, ByVal dblMaxWidth As Double)
        InitializeComponent()
        _dblMaxWidth = dblMaxWidth
        _strRecID = inRecord.RecID
        _objFLayer = inLayer
        _objDataGrid = Me.FindName(_cnstDataGridName)
        Me.DataContext = inRecord
        BindIdentifyData(inRecord)
    End Sub

    Public ReadOnly Property ID() As String
        Get
            Return _strRecID
        End Get
    End Property

    Private Sub BindIdentifyData(ByVal inRecord As Record)
        Dim objAttributes As New List(Of albefen.Silverlight.Client.Attribute)
        Dim objImage As AttributeImage
        Dim objLink As Client.Attribute = Nothing

        'split links from other attributes ...
        For Each objAttr As Client.Attribute In inRecord.Attributes
            ' Hyperlink attributes are kept out of the grid. If there are several, only the last
            ' one becomes the link button.
            If objAttr.IsHyperlink Then
                objLink = objAttr
            Else
                objAttributes.Add(objAttr)
            End If
        Next
        _objDataGrid.ItemsSource = objAttributes

        ' A positive width fixes the grid at the maximum minus 22 minus the StackPanel's side
        ' margins. With a maximum of 300 and margins of 5 and 5, that gives 300 - 12 - 10 - 5 - 5
        ' = 268. NaN or a non-positive maximum makes the grid stretch instead.
        If Not Double.IsNaN(_dblMaxWidth) And _dblMaxWidth > 0 Then
            _objDataGrid.Width = _dblMaxWidth - 12 - 10 - CType(Content, StackPanel).Margin.Left - CType(Content, StackPanel).Margin.Right
            _objDataGrid.HorizontalAlignment = Windows.HorizontalAlignment.Left
        Else
            _objDataGrid.HorizontalAlignment = Windows.HorizontalAlignment.Stretch
        End If

        ' Content must be a StackPanel; the link is appended after its XAML children.
        Dim objStack As StackPanel = Content
		If Not objLink Is Nothing Then
            Dim objHLink As New HyperlinkButton
            objHLink.Margin = New Thickness(0, 5, 0, 0)
            ' The attribute value must be an absolute URI string, and "_blank" opens the link in a
            ' new browser window.
            objHLink.NavigateUri = New Uri(objLink.Value)
            objHLink.TargetName = "_blank"
			objHLink.Content = StringLibrary.strIdentifyHyperlink
            objStack.Children.Add(objHLink)
        End If

		objImage = inRecord.Image
		If Not objImage Is Nothing Then
			' The image path is taken one level up, made absolute by IOHelper.RelToAbsURI, and
			' shown at the size stored with the record's image.
			Dim absUri As Uri = Helpers.IOHelper.RelToAbsURI("../" & objImage.ImagePath)

			With Me.imgAttr
				.Source = New System.Windows.Media.Imaging.BitmapImage(absUri)
				.Margin = New Thickness(0, 0, 0, 5)
				.Width = objImage.Width
				.Height = objImage.Height
				.Visibility = Windows.Visibility.Visible
			End With
		End If
    End Sub

    Private Sub DataGrid_SizeChanged(ByVal sender As System.Object, ByVal e As SizeChangedEventArgs)
        Dim dblWidth As Double
        Dim dblColWidth1 As Double
        Dim dblColWidth2 As Double
        Dim curDataGrid As DataGrid = CType(sender, DataGrid)

        dblColWidth2 = curDataGrid.ActualWidth
        dblColWidth1 = curDataGrid.Columns(0).ActualWidth
        ' The second column gets the grid width minus the first column minus 2; for example, 268 -
        ' 100 - 2 = 166.
        dblWidth = dblColWidth2 - dblColWidth1 - 2

        ' Failures, such as a grid without a second column, are ignored.
        Try
            curDataGrid.Columns(1).Width = New DataGridLength(dblWidth)
            curDataGrid.Columns(1).MaxWidth = dblWidth
        Catch

        End Try
    End Sub

    Public Sub Expander_Expanded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Both expanding the entry and clicking it flash the same record's feature.
        _objFLayer.FlashElement(_strRecID)
    End Sub

	Public Sub Expander_MouseLeftButtonUp(ByVal sender As Object, ByVal e As Input.MouseButtonEventArgs)
		_objFLayer.FlashElement(_strRecID)
	End Sub
End Class
End Namespace

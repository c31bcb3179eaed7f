'' Replaces the map client library (albefen.Silverlight.Client): the map, its extent history, its
'' layers and the measure and legend tools, written from their callers in src/.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports albefen.Silverlight.Client.EventHandlers

''' <summary>A map of layers. Its scale follows the extent and its width on screen.</summary>
Public Class Map
    Inherits Panel
    Implements INotifyPropertyChanged

    Private Const cnstMetersPerPixel As Double = 0.0254 / 96
    Private _objExtent As Rect
    Private _objFullExtent As Rect
    Public ReadOnly Property ExtentManager As ExtentManager
    Public Event CoordChanged As EventHandler(Of CoordChangedEventArgs)
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        _ExtentManager = New ExtentManager(Me)
        AddHandler SizeChanged, Sub() RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("MapScale"))
        AddHandler MouseMove, Sub(s, e) RaiseEvent CoordChanged(Me, New CoordChangedEventArgs(ScreenToMap(e.GetPosition(Me))))
    End Sub

    ''' <summary>The first full extent is also the first extent.</summary>
    Public Property FullExtent As Rect
        Get
            Return _objFullExtent
        End Get
        Set(ByVal value As Rect)
            _objFullExtent = value
            If _objExtent.IsEmpty Then SetExtent(value)
        End Set
    End Property

    ''' <summary>A new extent is recorded in the extent history.</summary>
    Public Property Extent As Rect
        Get
            Return _objExtent
        End Get
        Set(ByVal value As Rect)
            ExtentManager.Record(_objExtent)
            SetExtent(value)
        End Set
    End Property

    Friend Sub SetExtent(ByVal value As Rect)
        _objExtent = value
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Extent"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("MapScale"))
    End Sub

    ''' <summary>Map units (metres) across the map to metres across the screen; setting it zooms
    ''' about the centre. 0 while the map has no width.</summary>
    Public Property MapScale As Double
        Get
            If ActualWidth <= 0 Then Return 0
            Return _objExtent.Width / (ActualWidth * cnstMetersPerPixel)
        End Get
        Set(ByVal value As Double)
            Dim width = value * ActualWidth * cnstMetersPerPixel
            Dim height = _objExtent.Height * width / _objExtent.Width
            Extent = New Rect(_objExtent.X + (_objExtent.Width - width) / 2, _objExtent.Y + (_objExtent.Height - height) / 2, width, height)
        End Set
    End Property

    Public Sub ZoomToFullExtent()
        Extent = FullExtent
    End Sub

    ''' <summary>The map coordinate under a pixel, from the top left corner at the extent's
    ''' width per pixel both ways; y grows upwards on the map.</summary>
    Public Function ScreenToMap(ByVal pixel As Point) As Point
        Dim resolution = _objExtent.Width / ActualWidth
        Return New Point(_objExtent.X + pixel.X * resolution, _objExtent.Bottom - pixel.Y * resolution)
    End Function
End Class

''' <summary>The map's previous and next extents.</summary>
Public Class ExtentManager
    Private ReadOnly _objMap As Map
    Private ReadOnly _lstPrevious As New Stack(Of Rect)
    Private ReadOnly _lstNext As New Stack(Of Rect)
    Public Event NextExtentsChanged As EventHandler(Of ExtentListEventArgs)
    Public Event PreviusExtentsChanged As EventHandler(Of ExtentListEventArgs)

    Friend Sub New(ByVal map As Map)
        _objMap = map
    End Sub

    ''' <summary>A new extent: the old one becomes the previous one, and there is no next one.</summary>
    Friend Sub Record(ByVal oldExtent As Rect)
        _lstPrevious.Push(oldExtent)
        _lstNext.Clear()
        OnChanged()
    End Sub

    Public Sub UsePreviousExtent()
        StepTo(_lstPrevious, _lstNext)
    End Sub

    Public Sub UseNextExtent()
        StepTo(_lstNext, _lstPrevious)
    End Sub

    Private Sub StepTo(ByVal source As Stack(Of Rect), ByVal other As Stack(Of Rect))
        If source.Count = 0 Then Return
        other.Push(_objMap.Extent)
        _objMap.SetExtent(source.Pop())
        OnChanged()
    End Sub

    Private Sub OnChanged()
        RaiseEvent PreviusExtentsChanged(Me, New ExtentListEventArgs(_lstPrevious.Count = 0))
        RaiseEvent NextExtentsChanged(Me, New ExtentListEventArgs(_lstNext.Count = 0))
    End Sub
End Class

''' <summary>A layer holding its features' elements.</summary>
Public Class Layer
    Inherits Panel

    ''' <summary>Makes the child of that name blink that often through the dispatcher, one step
    ''' per run of its queue, ending as it was.</summary>
    Public Sub FlashElement(ByVal elementName As String, ByVal times As Integer)
        Dim element = TryCast(FindName(elementName), UIElement)
        If element IsNot Nothing Then Blink(element, element.Visibility, times * 2)
    End Sub

    Private Sub Blink(ByVal element As UIElement, ByVal original As Visibility, ByVal steps As Integer)
        If steps = 0 Then Return
        Dispatcher.BeginInvoke(Sub()
                                   element.Visibility = If(steps Mod 2 = 1, original, If(original = Visibility.Visible, Visibility.Collapsed, Visibility.Visible))
                                   Blink(element, original, steps - 1)
                               End Sub)
    End Sub
End Class

Public Class FeatureLayer
    Inherits Layer
    Private Const cnstFlashTimes As Integer = 3

    ''' <summary>Flashes the record's feature, the child named layer name, "rec" and record ID.</summary>
    Public Overloads Sub FlashElement(ByVal recID As String)
        FlashElement(Name & "rec" & recID, cnstFlashTimes)
    End Sub
End Class

Namespace Toolkit
    ''' <summary>Measures the length of the line through the points clicked on its map.</summary>
    Public Class Measure
        Inherits ContentControl
        Private _objMap As Map
        Private ReadOnly _lstPoints As New List(Of Point)
        Public Property MeasureUnit As String = "m"

        Public Property Map As Map
            Get
                Return _objMap
            End Get
            Set(ByVal value As Map)
                If _objMap IsNot Nothing Then RemoveHandler _objMap.MouseLeftButtonUp, AddressOf Map_MouseLeftButtonUp
                _objMap = value
                If value IsNot Nothing Then AddHandler value.MouseLeftButtonUp, AddressOf Map_MouseLeftButtonUp
            End Set
        End Property

        Private Sub Map_MouseLeftButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
            _lstPoints.Add(_objMap.ScreenToMap(e.GetPosition(_objMap)))
            Dim length = 0.0
            For i = 1 To _lstPoints.Count - 1
                length += Math.Sqrt((_lstPoints(i).X - _lstPoints(i - 1).X) ^ 2 + (_lstPoints(i).Y - _lstPoints(i - 1).Y) ^ 2)
            Next
            Content = length.ToString("N2")
        End Sub
    End Class

    ''' <summary>An entry per layer of its map, disabled until the layer is loaded.</summary>
    Public Class Legend
        Inherits StackPanel
        Private ReadOnly _dicEntries As New Dictionary(Of String, ContentControl)

        Public Sub New(ByVal map As Map)
            For Each layer In map.Children.OfType(Of Layer)()
                AddEntry(layer)
            Next
            AddHandler map.Children.CollectionChanged, Sub(s As Object, e As NotifyCollectionChangedEventArgs)
                                                           For Each layer In If(e.NewItems, New ArrayList()).OfType(Of Layer)()
                                                               AddEntry(layer)
                                                           Next
                                                       End Sub
        End Sub

        Private Sub AddEntry(ByVal layer As Layer)
            Dim entry As New ContentControl With {.Content = layer.Name, .IsEnabled = False}
            _dicEntries(layer.Name) = entry
            Children.Add(entry)
        End Sub

        Public Sub EnableLegLayerEntry(ByVal layerID As String, ByVal isEnabled As Boolean)
            _dicEntries(layerID).IsEnabled = isEnabled
        End Sub
    End Class
End Namespace

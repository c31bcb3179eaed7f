'' Stand-in for the Silverlight toolkit parts the project uses (Expander, DataGrid, FloatableWindow,
'' DataVisualization charting), written for this project: only the members src/ uses. No rendering.
Imports System.Collections.ObjectModel
Imports System.Windows.Data
Imports Portable.Xaml.Markup

Namespace System.Windows.Controls
    ''' <summary>
    ''' Supplies the toolkit's Expander, DataGrid, FloatableWindow and chart types as plain holders
    ''' of their settings, with selection and expansion raising their events synchronously. Nothing
    ''' here draws or measures.
    ''' </summary>
    Public Class Expander
        Inherits ContentControl
        Private _blnExpanded As Boolean
        Public Property Header As Object
        Public Event Expanded As EventHandler(Of RoutedEventArgs)

        Public Property IsExpanded As Boolean
            Get
                Return _blnExpanded
            End Get
            Set(ByVal value As Boolean)
                If value = _blnExpanded Then Return
                _blnExpanded = value
                ' Only a change to true raises an event; the toolkit Expander also raises
                ' Collapsed on closing, which this stub lacks.
                If value Then RaiseEvent Expanded(Me, New RoutedEventArgs())
            End Set
        End Property
    End Class

    Public Class SelectionChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Structure DataGridLength
        Public ReadOnly Property Value As Double
        Public Sub New(ByVal value As Double)
            _Value = value
        End Sub
    End Structure

    Public Class DataGridColumn
        Public Property Header As Object
        Public Property Width As DataGridLength
        Public Property MaxWidth As Double = Double.PositiveInfinity
        ''' <summary>The width set, else none (no layout measures the cells).</summary>
        Public ReadOnly Property ActualWidth As Double
            Get
                Return Width.Value
            End Get
        End Property
    End Class

    Public Class DataGridTextColumn
        Inherits DataGridColumn
        Public Property Binding As Binding
    End Class

    Public Class DataGrid
        Inherits Control
        Private _intSelectedIndex As Integer = -1
        Public ReadOnly Property Columns As New ObservableCollection(Of DataGridColumn)
        Public Property ItemsSource As IEnumerable
        Public Property AutoGenerateColumns As Boolean = True
        Public Property IsReadOnly As Boolean
        Public Property RowDetailsTemplate As DataTemplate
        Public ReadOnly Property SelectedItem As Object
        Public Event SelectionChanged As EventHandler(Of SelectionChangedEventArgs)

        ''' <summary>Selects the row at that place of the (sorted) items.</summary>
        Public Property SelectedIndex As Integer
            Get
                Return _intSelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value = _intSelectedIndex Then Return
                _intSelectedIndex = value
                _SelectedItem = If(value < 0, Nothing, ItemsSource.Cast(Of Object)().ElementAt(value))
                RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs())
            End Set
        End Property
    End Class

    ''' <summary>A window over the page; Show runs the size pass for it.</summary>
    Public Class FloatableWindow
        Inherits ContentControl
        Public Sub Show()
            UpdateSize(Double.NaN, Double.NaN)
        End Sub
    End Class
End Namespace

Namespace System.Windows.Controls.DataVisualization.Charting
    Public Interface IAxis
    End Interface

    Public Enum AxisOrientation
        X
        Y
    End Enum

    Public MustInherit Class Axis
        Implements IAxis
        Public Property Title As Object
        Public Property Orientation As AxisOrientation
    End Class

    Public Class CategoryAxis
        Inherits Axis
    End Class

    Public Class LinearAxis
        Inherits Axis
    End Class

    ''' <summary>Points from the items: the value at IndependentValuePath against DependentValuePath.</summary>
    Public Class ColumnSeries
        Public Property ItemsSource As IEnumerable
        Public Property IndependentValuePath As String
        Public Property DependentValuePath As String
    End Class

    Public Class Chart
        Inherits Control
        Public Property Title As Object
        Public ReadOnly Property Series As New Collection(Of ColumnSeries)
        Public ReadOnly Property Axes As New Collection(Of IAxis)
    End Class
End Namespace

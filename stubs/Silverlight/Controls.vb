'' Stand-in for Silverlight's runtime (controls, input, media, browser bridge), written for this
'' project: only the members that src/ and stubs/Client use. No rendering.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Browser
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports Portable.Xaml.Markup

Namespace System.Windows.Controls
    ''' <summary>Children that know their parent.</summary>
    Public Class UIElementCollection
        Inherits ObservableCollection(Of UIElement)
        Private ReadOnly _objOwner As FrameworkElement
        Friend Sub New(ByVal owner As FrameworkElement)
            _objOwner = owner
        End Sub
        ''' <summary>
        ''' Only inserts and single removals set the parent here. Clear and replacing an item go
        ''' through ObservableCollection without it, so those children keep their old Parent,
        ''' whereas Silverlight detaches children that leave the collection.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UIElement)
            _objOwner.SetParent(item, _objOwner)
            MyBase.InsertItem(index, item)
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            _objOwner.SetParent(Me(index), Nothing)
            MyBase.RemoveItem(index)
        End Sub
    End Class

    <ContentProperty("Children")>
    Public MustInherit Class Panel
        Inherits FrameworkElement
        Public Property Background As Brush
        Public ReadOnly Property Children As UIElementCollection
        Public Sub New()
            _Children = New UIElementCollection(Me)
        End Sub
        Friend Overrides ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return Children.OfType(Of FrameworkElement)()
            End Get
        End Property
    End Class

    Public Enum Orientation
        Vertical
        Horizontal
    End Enum

    Public Class StackPanel
        Inherits Panel
        Public Property Orientation As Orientation
    End Class

    Public Class RowDefinition
        ''' <summary>
        ''' The height is kept as plain text, while Silverlight types it as GridLength.
        ''' </summary>
        Public Property Height As String
    End Class

    Public Class ColumnDefinition
        Public Property Width As String
    End Class

    Public Class Grid
        Inherits Panel
        Public ReadOnly Property RowDefinitions As New List(Of RowDefinition)
        Public ReadOnly Property ColumnDefinitions As New List(Of ColumnDefinition)
        Public Shared Function GetRow(ByVal element As UIElement) As Integer
            Return element.GetAttached("Grid.Row")
        End Function
        Public Shared Sub SetRow(ByVal element As UIElement, ByVal value As Integer)
            element.Attached("Grid.Row") = value
        End Sub
        Public Shared Function GetColumn(ByVal element As UIElement) As Integer
            Return element.GetAttached("Grid.Column")
        End Function
        Public Shared Sub SetColumn(ByVal element As UIElement, ByVal value As Integer)
            element.Attached("Grid.Column") = value
        End Sub
        Public Shared Function GetRowSpan(ByVal element As UIElement) As Integer
            Return element.GetAttached("Grid.RowSpan")
        End Function
        Public Shared Sub SetRowSpan(ByVal element As UIElement, ByVal value As Integer)
            element.Attached("Grid.RowSpan") = value
        End Sub
    End Class

    Public Class ToolTipService
        Public Shared Function GetToolTip(ByVal element As DependencyObject) As Object
            Return element.GetAttached("ToolTip")
        End Function
        Public Shared Sub SetToolTip(ByVal element As DependencyObject, ByVal value As Object)
            element.Attached("ToolTip") = value
        End Sub
    End Class

    <ContentProperty("Child")>
    Public Class Border
        Inherits FrameworkElement
        Public Property BorderThickness As Thickness
        Public Property BorderBrush As Brush
        Public Property Padding As Thickness
        Public Property Child As UIElement
    End Class

    Public Class TextBlock
        Inherits FrameworkElement
        Public Property Text As String
    End Class

    Public Class Image
        Inherits FrameworkElement
        Public Property Source As ImageSource
    End Class

    Public Class ContentPresenter
        Inherits FrameworkElement
        Public Property Content As Object
    End Class

    Public Class Control
        Inherits FrameworkElement
        Private Shared _objFocused As Control
        Public Property IsEnabled As Boolean = True
        Public Property Background As Brush
        Public Property BorderThickness As Thickness
        Public Property Padding As Thickness

        Public ReadOnly Property IsFocused As Boolean
            Get
                Return _objFocused Is Me
            End Get
        End Property

        ''' <summary>
        ''' This always takes the focus and returns True, even for a disabled control, while
        ''' Silverlight's Focus returns False when the control cannot take focus, for instance when
        ''' IsEnabled is False.
        ''' </summary>
        Public Function Focus() As Boolean
            _objFocused = Me
            Return True
        End Function
    End Class

    <ContentProperty("Content")>
    Public Class ContentControl
        Inherits Control
        Private _objContent As Object
        Public Property Content As Object
            Get
                Return _objContent
            End Get
            Set(ByVal value As Object)
                SetParent(_objContent, Nothing)
                _objContent = value
                SetParent(value, Me)
            End Set
        End Property
        Friend Overrides ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return If(TypeOf _objContent Is FrameworkElement, New FrameworkElement() {_objContent}, New FrameworkElement() {})
            End Get
        End Property
    End Class

    Public Class UserControl
        Inherits ContentControl
    End Class

    Public Enum ScrollBarVisibility
        Disabled
        Auto
        Hidden
        Visible
    End Enum

    Public Class ScrollViewer
        Inherits ContentControl
        Public Property HorizontalScrollBarVisibility As ScrollBarVisibility
    End Class

    Public Class TabItem
        Inherits ContentControl
        Public Property Header As Object
    End Class

    <ContentProperty("Items")>
    Public Class TabControl
        Inherits Control
        Public ReadOnly Property Items As UIElementCollection
        Public Sub New()
            _Items = New UIElementCollection(Me)
        End Sub
        Friend Overrides ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return Items.OfType(Of FrameworkElement)()
            End Get
        End Property
    End Class

    Public Class ComboBox
        Inherits Control
    End Class

    Public Class TextBox
        Inherits Control
        Public Shared ReadOnly TextProperty As New DependencyProperty("Text")
        Public Property Text As String = ""
        Public Property SelectionStart As Integer
        Public Property IsReadOnly As Boolean
    End Class

    Public Class Button
        Inherits ButtonBase
    End Class

    Public Class HyperlinkButton
        Inherits ButtonBase
        Public Property NavigateUri As Uri
        Public Property TargetName As String
        Friend Overrides Sub OnClick()
            HtmlPage.Window.Navigate(NavigateUri, TargetName)
            MyBase.OnClick()
        End Sub
    End Class

    Public Class RadioButton
        Inherits ToggleButton
        Friend Overrides Sub OnToggle()
            IsChecked = True
        End Sub
        ''' <summary>Checking one unchecks the other radio buttons of the same parent.</summary>
        Friend Overrides Sub OnChecked()
            ' Grouping here is by a Panel parent only. There is no GroupName, and radio buttons
            ' under any other kind of parent are never unchecked, while Silverlight also groups by
            ' GroupName.
            Dim panel = TryCast(Parent, Panel)
            If panel IsNot Nothing Then
                For Each other In panel.Children.OfType(Of RadioButton)().Where(Function(r) r IsNot Me)
                    other.IsChecked = False
                Next
            End If
            MyBase.OnChecked()
        End Sub
    End Class
End Namespace

Namespace System.Windows.Controls.Primitives
    Public Class ButtonBase
        Inherits ContentControl
        Public Event Click As EventHandler(Of RoutedEventArgs)
        ''' <summary>A click comes as the mouse button goes up and is not passed on.</summary>
        Friend Overrides Sub OnMouseLeftButtonUp(ByVal e As MouseButtonEventArgs)
            OnClick()
        End Sub
        Friend Overridable Sub OnClick()
            RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub
    End Class

    Public Class ToggleButton
        Inherits ButtonBase
        Private _blnChecked As Boolean? = False
        Public Event Checked As EventHandler(Of RoutedEventArgs)
        Public Event Unchecked As EventHandler(Of RoutedEventArgs)
        Public Event Indeterminate As EventHandler(Of RoutedEventArgs)

        Public Property IsChecked As Boolean?
            Get
                Return _blnChecked
            End Get
            Set(ByVal value As Boolean?)
                If Nullable.Equals(value, _blnChecked) Then Return
                _blnChecked = value
                If Not value.HasValue Then
                    RaiseEvent Indeterminate(Me, New RoutedEventArgs())
                ElseIf value.Value Then
                    OnChecked()
                Else
                    RaiseEvent Unchecked(Me, New RoutedEventArgs())
                End If
            End Set
        End Property

        Friend Overridable Sub OnChecked()
            RaiseEvent Checked(Me, New RoutedEventArgs())
        End Sub

        ''' <summary>
        ''' Null toggles to True here (Not False). Silverlight's ToggleButton toggles null to False
        ''' and, with IsThreeState, toggles True to null, which this stub cannot do.
        ''' </summary>
        Friend Overridable Sub OnToggle()
            IsChecked = Not IsChecked.GetValueOrDefault()
        End Sub

        ''' <summary>The button toggles before Click is raised.</summary>
        Friend Overrides Sub OnClick()
            OnToggle()
            MyBase.OnClick()
        End Sub
    End Class
End Namespace

Namespace System.Windows.Shapes
    Public Class Rectangle
        Inherits FrameworkElement
        Public Property Stroke As Brush
    End Class
End Namespace

Namespace System.Windows.Media
    <TypeConverter(GetType(TextConverter(Of Brush)))>
    Public MustInherit Class Brush
        Public Shared Function Parse(ByVal text As String) As Brush
            Return New SolidColorBrush With {.Color = text}
        End Function
    End Class

    Public Class SolidColorBrush
        Inherits Brush
        Public Property Color As String
    End Class

    <ContentProperty("GradientStops")>
    Public Class LinearGradientBrush
        Inherits Brush
        Public Property StartPoint As Point
        Public Property EndPoint As Point
        Public ReadOnly Property GradientStops As New List(Of GradientStop)
    End Class

    Public Class GradientStop
        Public Property Color As String
        Public Property Offset As Double
    End Class

    <TypeConverter(GetType(TextConverter(Of ImageSource)))>
    Public MustInherit Class ImageSource
        Public Shared Function Parse(ByVal text As String) As ImageSource
            Return New Imaging.BitmapImage(New Uri(text, UriKind.RelativeOrAbsolute))
        End Function
    End Class
End Namespace

Namespace System.Windows.Media.Imaging
    Public Class BitmapImage
        Inherits ImageSource
        Public ReadOnly Property UriSource As Uri
        Public Sub New(ByVal uriSource As Uri)
            _UriSource = uriSource
        End Sub
    End Class
End Namespace

Namespace System.Windows.Input
    ''' <summary>
    ''' Only Enter and Unknown exist, with the values Silverlight gives them. Parsing any other key
    ''' name fails here, although Silverlight defines it.
    ''' </summary>
    Public Enum Key
        Enter = 3
        Unknown = 255
    End Enum

    Public Class KeyEventArgs
        Inherits RoutedEventArgs
        Public Property Handled As Boolean
        Public ReadOnly Property Key As Key
        Friend Sub New(ByVal key As Key)
            _Key = key
        End Sub
    End Class

    Public Class MouseEventArgs
        Inherits RoutedEventArgs
        Private ReadOnly _objPosition As Point
        Friend Sub New(ByVal position As Point)
            _objPosition = position
        End Sub
        ''' <summary>The position the host gave, relative to the element that got the input.</summary>
        Public Function GetPosition(ByVal relativeTo As UIElement) As Point
            Return _objPosition
        End Function
    End Class

    Public Class MouseButtonEventArgs
        Inherits MouseEventArgs
        Public Property Handled As Boolean
        Friend Sub New(ByVal position As Point)
            MyBase.New(position)
        End Sub
    End Class
End Namespace

Namespace System.Windows.Browser
    ''' <summary>The page around the plug-in: what it is asked goes to the host's output.</summary>
    Public Class HtmlPage
        Friend Shared ReadOnly Lines As New List(Of String)
        Public Shared ReadOnly Property Window As New HtmlWindow()
        Public Shared ReadOnly Property Document As New HtmlDocument()

        Public Shared Function PopupWindow(ByVal navigateToUri As Uri, ByVal target As String, ByVal options As HtmlPopupWindowOptions) As HtmlWindow
            Lines.Add(String.Format("popup {0} {1} {2}x{3}", navigateToUri, target, options.Width, options.Height))
            Return New HtmlWindow()
        End Function
    End Class

    Public Class HtmlDocument
        Public Property DocumentUri As Uri
    End Class

    Public Class HtmlWindow
        ''' <summary>
        ''' Nothing comes back here, while Silverlight returns the result of the evaluated script.
        ''' </summary>
        Public Function Eval(ByVal code As String) As Object
            HtmlPage.Lines.Add("eval " & code)
            Return Nothing
        End Function

        ''' <summary>
        ''' Nothing comes back here, unlike Silverlight, which returns the result of the invoked
        ''' script function.
        ''' </summary>
        Public Function Invoke(ByVal name As String, ByVal ParamArray args() As Object) As Object
            HtmlPage.Lines.Add(String.Format("invoke {0}(""{1}"")", name, String.Join(""", """, args)))
            Return Nothing
        End Function

        Public Sub Navigate(ByVal navigateToUri As Uri, ByVal target As String)
            HtmlPage.Lines.Add(String.Format("navigate {0} {1}", navigateToUri, target))
        End Sub
    End Class

    Public Class HtmlPopupWindowOptions
        Public Property Height As Integer
        Public Property Width As Integer
        Public Property Top As Integer
        Public Property Left As Integer
        Public Property Toolbar As Boolean
        Public Property Menubar As Boolean
        Public Property Location As Boolean
        Public Property Resizeable As Boolean
        Public Property Scrollbars As Boolean
        Public Property Status As Boolean
    End Class
End Namespace

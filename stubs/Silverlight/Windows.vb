'' Stand-in for Silverlight's runtime (System.Windows), written for this project: only the members
'' that src/ and stubs/Client use. No rendering; sizes come from a plain size pass.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Portable.Xaml
Imports Portable.Xaml.Markup

<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Controls")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Data")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Media")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "System.Windows.Shapes")>
<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation/toolkit", "System.Windows.Controls")>

Namespace System.Windows
    ''' <summary>
    ''' Supplies the core runtime types that the XAML reader and the host need: text converters for
    ''' lengths and structures, an element tree with a size pass and name lookup, resources and
    ''' styles, and the application with its events. It also supplies a dispatcher whose queue only
    ''' runs when the host calls RunOnce. Application.LoadComponent reads embedded XAML onto an
    ''' existing object through the schema that maps the toolkit and Silverlight assembly names to
    ''' this one.
    ''' </summary>
    Public Enum Visibility
        Visible
        Collapsed
    End Enum

    Public Enum HorizontalAlignment
        Left
        Center
        Right
        Stretch
    End Enum

    ''' <summary>Reads a value from XAML text through the type's Shared Parse.</summary>
    Public Class TextConverter(Of T)
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            Return GetType(T).GetMethod("Parse").Invoke(Nothing, {value})
        End Function
    End Class

    ''' <summary>"Auto" is NaN, as for Width and Height.</summary>
    Public Class LengthConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If value = "Auto" Then Return Double.NaN
            Return Double.Parse(value, CultureInfo.InvariantCulture)
        End Function
    End Class

    Friend Module Numbers
        Function Parse(ByVal text As String) As Double()
            Return text.Split(","c).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
        End Function
    End Module

    <TypeConverter(GetType(TextConverter(Of Thickness)))>
    Public Structure Thickness
        Public Property Left As Double
        Public Property Top As Double
        Public Property Right As Double
        Public Property Bottom As Double
        Public Sub New(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double)
            Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub
        Public Shared Function Parse(ByVal text As String) As Thickness
            Dim n = Numbers.Parse(text)
            If n.Length = 1 Then Return New Thickness(n(0), n(0), n(0), n(0))
            If n.Length = 2 Then Return New Thickness(n(0), n(1), n(0), n(1))
            Return New Thickness(n(0), n(1), n(2), n(3))
        End Function
    End Structure

    <TypeConverter(GetType(TextConverter(Of Point)))>
    Public Structure Point
        Public Property X As Double
        Public Property Y As Double
        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x : Me.Y = y
        End Sub
        Public Shared Function Parse(ByVal text As String) As Point
            Dim n = Numbers.Parse(text)
            Return New Point(n(0), n(1))
        End Function
    End Structure

    <TypeConverter(GetType(TextConverter(Of Rect)))>
    Public Structure Rect
        Public Property X As Double
        Public Property Y As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double)
            Me.X = x : Me.Y = y : Me.Width = width : Me.Height = height
        End Sub
        Public ReadOnly Property Bottom As Double
            Get
                Return Y + Height
            End Get
        End Property
        Public ReadOnly Property IsEmpty As Boolean
            Get
                ' Here a 0 by 0 rect counts as empty; in Silverlight only Rect.Empty, whose width
                ' and height are negative infinity, is empty, and a zero-size rect is not.
                Return Width = 0 AndAlso Height = 0
            End Get
        End Property
        Public Shared Function Parse(ByVal text As String) As Rect
            Dim n = Numbers.Parse(text)
            Return New Rect(n(0), n(1), n(2), n(3))
        End Function
    End Structure

    Public Class RoutedEventArgs
        Inherits EventArgs
    End Class

    Public Class SizeChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public NotInheritable Class DependencyProperty
        Public Shared ReadOnly UnsetValue As New Object()
        Friend ReadOnly Name As String
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class DependencyObject
        Friend ReadOnly Bindings As New Dictionary(Of String, BindingExpression)
        Friend ReadOnly Attached As New Dictionary(Of String, Object)

        Public ReadOnly Property Dispatcher As Dispatcher
            Get
                Return Deployment.Current.Dispatcher
            End Get
        End Property

        Friend Function GetAttached(ByVal name As String) As Object
            Dim value As Object = Nothing
            Attached.TryGetValue(name, value)
            Return value
        End Function

        Public Function GetBindingExpression(ByVal dp As DependencyProperty) As BindingExpression
            Dim expression As BindingExpression = Nothing
            Bindings.TryGetValue(dp.Name, expression)
            Return expression
        End Function
    End Class

    Public MustInherit Class UIElement
        Inherits DependencyObject
        Public Property Visibility As Visibility
        Public Event MouseLeftButtonUp As EventHandler(Of MouseButtonEventArgs)
        Public Event MouseMove As EventHandler(Of MouseEventArgs)
        Public Event KeyUp As EventHandler(Of KeyEventArgs)

        Friend Overridable Sub OnMouseLeftButtonUp(ByVal e As MouseButtonEventArgs)
            RaiseEvent MouseLeftButtonUp(Me, e)
        End Sub
        Friend Sub OnMouseMove(ByVal e As MouseEventArgs)
            RaiseEvent MouseMove(Me, e)
        End Sub
        Friend Sub OnKeyUp(ByVal e As KeyEventArgs)
            RaiseEvent KeyUp(Me, e)
        End Sub
    End Class

    <RuntimeNameProperty("Name")>
    Public Class FrameworkElement
        Inherits UIElement
        Public Property Name As String
        <TypeConverter(GetType(LengthConverter))> Public Property Width As Double = Double.NaN
        <TypeConverter(GetType(LengthConverter))> Public Property Height As Double = Double.NaN
        Public Property Margin As Thickness
        Public Property HorizontalAlignment As HorizontalAlignment = HorizontalAlignment.Stretch
        Public Property DataContext As Object
        Public Property Style As Style
        Public ReadOnly Property Resources As New ResourceDictionary()
        Public ReadOnly Property ActualWidth As Double
        Public ReadOnly Property ActualHeight As Double
        Public ReadOnly Property Parent As FrameworkElement
        Public Event SizeChanged As EventHandler(Of SizeChangedEventArgs)

        Friend Sub SetParent(ByVal value As Object, ByVal parent As FrameworkElement)
            If TypeOf value Is FrameworkElement Then DirectCast(value, FrameworkElement)._Parent = parent
        End Sub

        ''' <summary>The elements below this one in the tree.</summary>
        Friend Overridable ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return New FrameworkElement() {}
            End Get
        End Property

        ''' <summary>The plain size pass: own Width/Height when set, else the parent's less margins.</summary>
        Friend Sub UpdateSize(ByVal availableWidth As Double, ByVal availableHeight As Double)
            ' HorizontalAlignment takes no part here, so an element without a Width always fills
            ' its parent less margins; in Silverlight a non-stretched element is sized to its
            ' content.
            Dim newWidth = If(Double.IsNaN(Width), availableWidth - Margin.Left - Margin.Right, Width)
            Dim newHeight = If(Double.IsNaN(Height), availableHeight - Margin.Top - Margin.Bottom, Height)
            If newWidth <> _ActualWidth OrElse newHeight <> _ActualHeight Then
                _ActualWidth = newWidth
                _ActualHeight = newHeight
                RaiseEvent SizeChanged(Me, New SizeChangedEventArgs())
            End If
            For Each child In LogicalChildren.ToList()
                child.UpdateSize(_ActualWidth, _ActualHeight)
            Next
        End Sub

        Public Function FindName(ByVal name As String) As Object
            ' The search covers only this element and those below it, depth first, returning the
            ' first match; Silverlight's FindName looks through the whole namescope.
            If Me.Name = name Then Return Me
            For Each child In LogicalChildren
                Dim found = child.FindName(name)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function
    End Class

    Public Class ResourceDictionary
        Inherits Dictionary(Of Object, Object)
        ''' <summary>A style without a key is keyed by its target type.</summary>
        Public Shadows Sub Add(ByVal key As Object, ByVal value As Object)
            MyBase.Add(If(key, DirectCast(value, Style).TargetType), value)
        End Sub
    End Class

    <ContentProperty("Setters")>
    Public Class Style
        ''' <summary>
        ''' TargetType is a string here, where Silverlight's Style.TargetType is a Type, so a
        ''' keyless style is keyed by that string in ResourceDictionary.Add.
        ''' </summary>
        Public Property TargetType As String
        Public ReadOnly Property Setters As New List(Of Setter)
    End Class

    Public Class Setter
        Public Property [Property] As String
        Public Property Value As Object
    End Class

    ''' <summary>Templates are kept, not applied.</summary>
    <ContentProperty("Content")>
    Public Class FrameworkTemplate
        Public Property Content As Object
    End Class

    Public Class DataTemplate
        Inherits FrameworkTemplate
    End Class

    Public Class ControlTemplate
        Inherits FrameworkTemplate
        Public Property TargetType As String
    End Class

    Public Class StartupEventArgs
        Inherits EventArgs
        Public ReadOnly Property InitParams As IDictionary(Of String, String)
        Friend Sub New(ByVal initParams As IDictionary(Of String, String))
            _InitParams = initParams
        End Sub
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Inherits EventArgs
        Public Property Handled As Boolean
        Public ReadOnly Property ExceptionObject As Exception
        Friend Sub New(ByVal ex As Exception)
            _ExceptionObject = ex
        End Sub
    End Class

    Public Class Deployment
        Public Shared ReadOnly Property Current As New Deployment()
        Public ReadOnly Property Dispatcher As New Dispatcher()
    End Class

    Public Class Application
        Public Shared ReadOnly Property Current As Application
        Public Property RootVisual As UIElement
        Public ReadOnly Property Resources As New ResourceDictionary()
        Public ReadOnly Property Host As New Interop.SilverlightHost()
        Public Event Startup As EventHandler(Of StartupEventArgs)
        Public Event [Exit] As EventHandler
        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        Public Sub New()
            _Current = Me
        End Sub

        Friend Sub OnStartup(ByVal e As StartupEventArgs)
            RaiseEvent Startup(Me, e)
        End Sub

        Friend Sub OnExit()
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub

        ''' <summary>An exception nobody handles ends the plug-in, as it does in the browser.</summary>
        Friend Sub OnUnhandledException(ByVal ex As Exception)
            Dim e As New ApplicationUnhandledExceptionEventArgs(ex)
            RaiseEvent UnhandledException(Me, e)
            If Not e.Handled Then Throw New InvalidOperationException("Unhandled exception", ex)
        End Sub

        Private Class Schema
            Inherits XamlSchemaContext
            Protected Overrides Function OnAssemblyResolve(ByVal assemblyName As String) As Reflection.Assembly
                ' The Silverlight and toolkit assemblies named in XAML are all this stand-in.
                If assemblyName.StartsWith("System.Windows") OrElse assemblyName = "FloatableWindow" Then Return GetType(Schema).Assembly
                Return MyBase.OnAssemblyResolve(assemblyName)
            End Function
        End Class

        Private Shared ReadOnly _objSchema As New Schema()

        ''' <summary>Reads the XAML embedded under "/assembly;component/path" onto the component.</summary>
        Public Shared Sub LoadComponent(ByVal component As Object, ByVal resourceLocator As Uri)
            Dim parts = resourceLocator.OriginalString.TrimStart("/"c).Split(New String() {";component/"}, StringSplitOptions.None)
            Dim asm = Reflection.Assembly.Load(New Reflection.AssemblyName(parts(0)))
            Using stream = asm.GetManifestResourceStream(parts(1))
                Dim reader As New XamlXmlReader(stream, _objSchema, New XamlXmlReaderSettings With {.LocalAssembly = asm})
                Dim writer As New XamlObjectWriter(_objSchema, New XamlObjectWriterSettings With {.RootObjectInstance = component})
                XamlServices.Transform(reader, writer)
            End Using
            BindingExpression.ResolvePending()
        End Sub
    End Class
End Namespace

Namespace System.Windows.Interop
    Public Class SilverlightHost
        Public ReadOnly Property Content As New Content()
    End Class

    Public Class Content
        Public Property IsFullScreen As Boolean
    End Class
End Namespace

Namespace System.Windows.Threading
    ''' <summary>Operations wait in a queue until the host runs it.</summary>
    Public Class Dispatcher
        Private ReadOnly _lstQueue As New Queue(Of Action)

        Public Sub BeginInvoke(ByVal d As [Delegate], ByVal ParamArray args() As Object)
            _lstQueue.Enqueue(Sub() d.DynamicInvoke(args))
        End Sub

        Public Sub BeginInvoke(ByVal a As Action)
            _lstQueue.Enqueue(a)
        End Sub

        ''' <summary>Runs the operations queued so far; those they queue wait for the next call.
        ''' An exception goes to Application.UnhandledException. False when nothing was queued.</summary>
        Public Function RunOnce() As Boolean
            Dim count = _lstQueue.Count
            For i = 1 To count
                Dim operation = _lstQueue.Dequeue()
                Try
                    operation()
                Catch ex As Reflection.TargetInvocationException
                    Application.Current.OnUnhandledException(ex.InnerException)
                Catch ex As Exception
                    Application.Current.OnUnhandledException(ex)
                End Try
            Next
            Return count > 0
        End Function
    End Class
End Namespace

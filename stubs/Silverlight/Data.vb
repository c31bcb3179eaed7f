'' Stand-in for Silverlight's data binding and resource lookup (System.Windows.Data), written
'' for this project: only what src/ and stubs/Client use.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports Portable.Xaml
Imports Portable.Xaml.Markup

Namespace System.ComponentModel
    Public Structure SortDescription
        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property Direction As ListSortDirection
        Public Sub New(ByVal propertyName As String, ByVal direction As ListSortDirection)
            _PropertyName = propertyName
            _Direction = direction
        End Sub
    End Structure
End Namespace

Namespace System.Windows
    ''' <summary>The resource of the XAML's root element, else of the application.</summary>
    Public Class StaticResourceExtension
        Inherits MarkupExtension
        Public Property ResourceKey As Object
        Public Sub New(ByVal resourceKey As Object)
            Me.ResourceKey = resourceKey
        End Sub
        Public Overrides Function ProvideValue(ByVal serviceProvider As IServiceProvider) As Object
            Dim root = TryCast(CType(serviceProvider.GetService(GetType(IRootObjectProvider)), IRootObjectProvider).RootObject, FrameworkElement)
            ' Only the root's dictionary and the application's are searched. Silverlight also
            ' searches the resources of the elements between the target and the root.
            If root IsNot Nothing AndAlso root.Resources.ContainsKey(ResourceKey) Then Return root.Resources(ResourceKey)
            Return Application.Current.Resources(ResourceKey)
        End Function
    End Class

    ''' <summary>Templates are not applied, so their bindings give nothing.</summary>
    Public Class TemplateBindingExtension
        Inherits MarkupExtension
        Public Sub New(ByVal path As String)
        End Sub
        Public Overrides Function ProvideValue(ByVal serviceProvider As IServiceProvider) As Object
            Return Nothing
        End Function
    End Class
End Namespace

Namespace System.Windows.Data
    Public Enum BindingMode
        OneWay
        OneTime
        TwoWay
    End Enum

    Public Interface IValueConverter
        Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object
        Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object
    End Interface

    Public Class Binding
        Inherits MarkupExtension
        Public Property Path As String
        Public Property Source As Object
        Public Property ElementName As String
        Public Property Converter As IValueConverter
        Public Property Mode As BindingMode
        ''' <summary>
        ''' This is never read here, so a failing conversion in UpdateSource is not turned into a
        ''' validation error as Silverlight does when it is True.
        ''' </summary>
        Public Property ValidatesOnExceptions As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub

        ''' <summary>Binds the target; a Binding-typed property keeps the Binding itself.</summary>
        Public Overrides Function ProvideValue(ByVal serviceProvider As IServiceProvider) As Object
            Dim target = CType(serviceProvider.GetService(GetType(IProvideValueTarget)), IProvideValueTarget)
            Dim element = TryCast(target.TargetObject, DependencyObject)
            Dim [property] = TryCast(target.TargetProperty, PropertyInfo)
            If element Is Nothing OrElse ([property] IsNot Nothing AndAlso [property].PropertyType Is GetType(Binding)) Then Return Me
            Return New BindingExpression(Me, element, target.TargetProperty).Value
        End Function
    End Class

    Public Class BindingExpression
        Private Shared ReadOnly _lstPending As New List(Of BindingExpression)
        Private ReadOnly _objBinding As Binding
        Private ReadOnly _objTarget As DependencyObject
        Private ReadOnly _objSetter As Action(Of Object)
        Private ReadOnly _objGetter As Func(Of Object)
        Private _objSource As Object

        ''' <summary>The target is a property or, for an attached one, its Get method.</summary>
        Friend Sub New(ByVal binding As Binding, ByVal target As DependencyObject, ByVal targetProperty As Object)
            _objBinding = binding
            _objTarget = target
            Dim [property] = TryCast(targetProperty, PropertyInfo)
            Dim name As String
            If [property] IsNot Nothing Then
                name = [property].Name
                _objSetter = Sub(v) [property].SetValue(target, v)
                _objGetter = Function() [property].GetValue(target)
            Else
                Dim getter = DirectCast(targetProperty, MethodInfo)
                name = getter.Name.Substring(3)
                Dim setter = getter.DeclaringType.GetMethod("Set" & name)
                _objSetter = Sub(v) setter.Invoke(Nothing, {target, v})
                _objGetter = Function() getter.Invoke(Nothing, {target})
            End If
            target.Bindings(name) = Me
            If Not Resolve() Then _lstPending.Add(Me)
        End Sub

        Friend ReadOnly Property Value As Object
            Get
                Return _objGetter()
            End Get
        End Property

        ''' <summary>Element names are looked up from the root of the target's tree; False while
        ''' the tree does not hold the name yet.</summary>
        Private Function Resolve() As Boolean
            _objSource = _objBinding.Source
            If _objSource Is Nothing AndAlso _objBinding.ElementName IsNot Nothing Then
                Dim root = TryCast(_objTarget, FrameworkElement)
                Do While root IsNot Nothing AndAlso root.Parent IsNot Nothing
                    root = root.Parent
                Loop
                If root IsNot Nothing Then _objSource = root.FindName(_objBinding.ElementName)
            End If
            If _objSource Is Nothing Then Return False
            Dim notifier = TryCast(_objSource, INotifyPropertyChanged)
            If notifier IsNot Nothing Then
                AddHandler notifier.PropertyChanged, Sub(s, e)
                                                         If String.IsNullOrEmpty(e.PropertyName) OrElse e.PropertyName = _objBinding.Path Then UpdateTarget()
                                                     End Sub
            End If
            UpdateTarget()
            Return True
        End Function

        Friend Shared Sub ResolvePending()
            _lstPending.RemoveAll(Function(expression) expression.Resolve())
        End Sub

        Private ReadOnly Property SourceProperty As PropertyInfo
            Get
                If String.IsNullOrEmpty(_objBinding.Path) Then Return Nothing
                ' The path is a single property name. A dotted or indexed path such as "A.B",
                ' which Silverlight follows, finds no property here, so UpdateTarget then passes
                ' the whole source object on.
                Return _objSource.GetType().GetProperty(_objBinding.Path)
            End Get
        End Property

        Private Sub UpdateTarget()
            Dim v = If(SourceProperty Is Nothing, _objSource, SourceProperty.GetValue(_objSource))
            ' The converter gets Object as the target type and Nothing as the parameter.
            ' Silverlight passes the target property's type and the binding's ConverterParameter,
            ' which this Binding does not have.
            If _objBinding.Converter IsNot Nothing Then v = _objBinding.Converter.Convert(v, GetType(Object), Nothing, CultureInfo.CurrentCulture)
            _objSetter(v)
        End Sub

        ''' <summary>Only a TwoWay binding writes back; UnsetValue from ConvertBack writes nothing.</summary>
        Public Sub UpdateSource()
            If _objBinding.Mode <> BindingMode.TwoWay OrElse _objSource Is Nothing Then Return
            Dim v = _objGetter()
            If _objBinding.Converter IsNot Nothing Then v = _objBinding.Converter.ConvertBack(v, SourceProperty.PropertyType, Nothing, CultureInfo.CurrentCulture)
            If v Is DependencyProperty.UnsetValue Then Return
            SourceProperty.SetValue(_objSource, System.Convert.ChangeType(v, SourceProperty.PropertyType, CultureInfo.CurrentCulture))
        End Sub
    End Class

    ''' <summary>A view of a collection that sorts by its SortDescriptions.</summary>
    Public Class PagedCollectionView
        Implements IEnumerable
        Private ReadOnly _objSource As IEnumerable
        Public ReadOnly Property SortDescriptions As New ObjectModel.Collection(Of SortDescription)

        Public Sub New(ByVal source As IEnumerable)
            _objSource = source
        End Sub

        ''' <summary>
        ''' The sort runs afresh on every enumeration, and there is no paging, filtering or
        ''' grouping, all of which Silverlight's PagedCollectionView offers.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim items = _objSource.Cast(Of Object)()
            Dim sorted As IOrderedEnumerable(Of Object) = Nothing
            For Each description In SortDescriptions
                Dim name = description.PropertyName
                Dim key As Func(Of Object, Object) = Function(o) o.GetType().GetProperty(name).GetValue(o)
                Dim ascending = description.Direction = ListSortDirection.Ascending
                If sorted Is Nothing Then
                    sorted = If(ascending, items.OrderBy(key), items.OrderByDescending(key))
                Else
                    sorted = If(ascending, sorted.ThenBy(key), sorted.ThenByDescending(key))
                End If
            Next
            Return If(sorted, items).GetEnumerator()
        End Function
    End Class
End Namespace

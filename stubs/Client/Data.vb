'' Replaces the map client library (albefen.Silverlight.Client): the data classes and helpers,
'' written from their callers in src/, with only the members they call.
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Windows
Imports System.Windows.Browser

Public Class Field
    Public Property ID As String
    Public Property Name As String
End Class

Public Class Attribute
    Public Property FieldID As String
    Public Property Value As String
    Public Property IsHyperlink As Boolean
End Class

Public Class AttributeImage
    Public Property ImagePath As String
    Public Property Width As Double
    Public Property Height As Double
End Class

Public Class Record
    Public Property RecID As String
    Public Property Number As Integer
    Public Property Attributes As New List(Of Attribute)
    Public Property Image As AttributeImage

    ''' <summary>The attributes' values in their order.</summary>
    Public ReadOnly Property ValuesAsString As List(Of String)
        Get
            Return Attributes.Select(Function(a) a.Value).ToList()
        End Get
    End Property
End Class

Public Class Records
    Public Property Fields As New List(Of Field)
    Public Property Records As New List(Of Record)
    Public Property SortField As String
End Class

Public Class DataSourceCreator
    Private Shared ReadOnly _objModule As ModuleBuilder = AssemblyBuilder.DefineDynamicAssembly(New AssemblyName("DataSource"), AssemblyBuilderAccess.Run).DefineDynamicModule("DataSource")
    Private Shared _intTypes As Integer

    ''' <summary>Objects with a real property for each key of the dictionaries (the keys of the
    ''' first one), typed as its values, so that bindings and reflection find them.</summary>
    Public Shared Function ToDataSource(ByVal list As IEnumerable(Of IDictionary)) As IEnumerable
        Dim first = list.FirstOrDefault()
        If first Is Nothing Then Return New List(Of Object)
        _intTypes += 1
        Dim builder = _objModule.DefineType("DataItem" & _intTypes, TypeAttributes.Public)
        For Each key As String In first.Keys
            Dim valueType = If(first(key) Is Nothing, GetType(Object), first(key).GetType())
            Dim field = builder.DefineField("_" & key, valueType, FieldAttributes.Private)
            Dim [property] = builder.DefineProperty(key, PropertyAttributes.None, valueType, Nothing)
            Dim attributes = MethodAttributes.Public Or MethodAttributes.SpecialName Or MethodAttributes.HideBySig
            Dim getter = builder.DefineMethod("get_" & key, attributes, valueType, Type.EmptyTypes)
            Dim il = getter.GetILGenerator()
            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldfld, field)
            il.Emit(OpCodes.Ret)
            Dim setter = builder.DefineMethod("set_" & key, attributes, Nothing, {valueType})
            il = setter.GetILGenerator()
            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldarg_1)
            il.Emit(OpCodes.Stfld, field)
            il.Emit(OpCodes.Ret)
            [property].SetGetMethod(getter)
            [property].SetSetMethod(setter)
        Next
        Dim itemType = builder.CreateType()
        Return list.Select(Function(d)
                               Dim item = Activator.CreateInstance(itemType)
                               For Each key As String In d.Keys
                                   itemType.GetProperty(key).SetValue(item, d(key))
                               Next
                               Return item
                           End Function).ToList()
    End Function
End Class

Namespace EventHandlers
    Public Class CoordChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Coordinate As Point
        Public Sub New(ByVal coordinate As Point)
            _Coordinate = coordinate
        End Sub
    End Class

    Public Class ExtentListEventArgs
        Inherits EventArgs
        Public ReadOnly Property IsEmpty As Boolean
        Public Sub New(ByVal isEmpty As Boolean)
            _IsEmpty = isEmpty
        End Sub
    End Class
End Namespace

Namespace Helpers
    Public Class ChartSettings
        Public Property FieldNames As New List(Of String)
        Public Property TitleFieldName As String
        Public Property XAxisText As String
        Public Property YAxisText As String
    End Class

    Public Class IOHelper
        ''' <summary>The address relative to the page's.</summary>
        Public Shared Function RelToAbsURI(ByVal relativeUri As String) As Uri
            Return New Uri(HtmlPage.Document.DocumentUri, relativeUri)
        End Function
    End Class
End Namespace

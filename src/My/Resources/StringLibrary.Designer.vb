Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class StringLibrary
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("albefen.Silverlight.StringLibrary", GetType(StringLibrary).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property strBookmarks() As String
            Get
                Return ResourceManager.GetString("strBookmarks", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strBookmarksTooltip() As String
            Get
                Return ResourceManager.GetString("strBookmarksTooltip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strDTExportComming() As String
            Get
                Return ResourceManager.GetString("strDTExportComming", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strDTInfos() As String
            Get
                Return ResourceManager.GetString("strDTInfos", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strDTTools() As String
            Get
                Return ResourceManager.GetString("strDTTools", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strIdentifyFieldname() As String
            Get
                Return ResourceManager.GetString("strIdentifyFieldname", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strIdentifyHyperlink() As String
            Get
                Return ResourceManager.GetString("strIdentifyHyperlink", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strIdentifyValue() As String
            Get
                Return ResourceManager.GetString("strIdentifyValue", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strInfoAuthor() As String
            Get
                Return ResourceManager.GetString("strInfoAuthor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strInfoComment() As String
            Get
                Return ResourceManager.GetString("strInfoComment", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strInfoCompany() As String
            Get
                Return ResourceManager.GetString("strInfoCompany", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strInfoDate() As String
            Get
                Return ResourceManager.GetString("strInfoDate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strInfoInstitution() As String
            Get
                Return ResourceManager.GetString("strInfoInstitution", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strInfoProjection() As String
            Get
                Return ResourceManager.GetString("strInfoProjection", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strLoadData() As String
            Get
                Return ResourceManager.GetString("strLoadData", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strLoadLayers() As String
            Get
                Return ResourceManager.GetString("strLoadLayers", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strLoadProject() As String
            Get
                Return ResourceManager.GetString("strLoadProject", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strMapInfosCoords() As String
            Get
                Return ResourceManager.GetString("strMapInfosCoords", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strMeasure() As String
            Get
                Return ResourceManager.GetString("strMeasure", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTabGraphs() As String
            Get
                Return ResourceManager.GetString("strTabGraphs", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTabIdentify() As String
            Get
                Return ResourceManager.GetString("strTabIdentify", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTabLegend() As String
            Get
                Return ResourceManager.GetString("strTabLegend", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTabQuery() As String
            Get
                Return ResourceManager.GetString("strTabQuery", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipCoords() As String
            Get
                Return ResourceManager.GetString("strTipCoords", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipFullextent() As String
            Get
                Return ResourceManager.GetString("strTipFullextent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipFullscreen() As String
            Get
                Return ResourceManager.GetString("strTipFullscreen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipHelp() As String
            Get
                Return ResourceManager.GetString("strTipHelp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipIdentify() As String
            Get
                Return ResourceManager.GetString("strTipIdentify", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipMeasure() As String
            Get
                Return ResourceManager.GetString("strTipMeasure", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipNextextent() As String
            Get
                Return ResourceManager.GetString("strTipNextextent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipPan() As String
            Get
                Return ResourceManager.GetString("strTipPan", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipPrevextent() As String
            Get
                Return ResourceManager.GetString("strTipPrevextent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipPrint() As String
            Get
                Return ResourceManager.GetString("strTipPrint", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipZoomin() As String
            Get
                Return ResourceManager.GetString("strTipZoomin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strTipZoomout() As String
            Get
                Return ResourceManager.GetString("strTipZoomout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property strToolsScale() As String
            Get
                Return ResourceManager.GetString("strToolsScale", resourceCulture)
            End Get
        End Property
    End Class
End Namespace

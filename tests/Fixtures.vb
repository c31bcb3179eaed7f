Imports System.Windows
Imports System.Windows.Controls
Imports albefen.Silverlight.Client
Imports albefen.Silverlight.Controls


<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The application as the plug-in starts it, and input made outside these files.</summary>
Public Module Fixtures
    ''' <summary>
    ''' Passes the language init parameter only when language is not Nothing, so StartApp(Nothing)
    ''' starts with no language entry at all; the plug-in area is 1000 by 600 pixels.
    ''' </summary>
    Public Function StartApp(Optional ByVal language As String = "en") As PluginHost
        Dim initParams As New Dictionary(Of String, String)
        If language IsNot Nothing Then initParams("language") = language
        Return PluginHost.Start(Of albefen.Silverlight.App)(initParams, New Uri("http://maps.example/viewer/index.html"), 1000, 600)
    End Function

    Public Function Container(ByVal host As PluginHost) As DataContainer
        Return host.Find("uisDataContainer")
    End Function

    Public Function Map(ByVal host As PluginHost) As Map
        Return host.Find("uisMap")
    End Function

    ''' <summary>Layer "roads" with the feature element of record 7.</summary>
    Public Function NewLayer() As FeatureLayer
        ' The child is named after the layer, "rec" and the record id, so identify and table tests
        ' for record 7 of "roads" find this element to blink.
        Dim layer As New FeatureLayer With {.Name = "roads"}
        layer.Children.Add(New TextBlock With {.Name = "roadsrec7"})
        Return layer
    End Function

    Public Function NewRecord(ByVal id As String, ByVal ParamArray fieldsAndValues() As String) As Record
        ' CInt makes a non-numeric id throw, so ids must be digit strings.
        Dim record As New Record With {.RecID = id, .Number = CInt(id)}
        ' Reads the arguments as field/value pairs, so NewRecord("7", "name", "Main St") gives one
        ' attribute with FieldID "name"; an odd count throws on the missing last value.
        For i = 0 To fieldsAndValues.Length - 1 Step 2
            record.Attributes.Add(New albefen.Silverlight.Client.Attribute With {.FieldID = fieldsAndValues(i), .Value = fieldsAndValues(i + 1)})
        Next
        Return record
    End Function

    ''' <summary>Runs the dispatcher queue, counting the runs after which the element is hidden.</summary>
    Public Function Blinks(ByVal element As UIElement) As Integer
        Dim intHidden = 0
        ' Runs queued dispatcher work one item at a time until RunOnce returns False, checking
        ' after each run whether the element is collapsed.
        Do While Deployment.Current.Dispatcher.RunOnce()
            If element.Visibility = Visibility.Collapsed Then intHidden += 1
        Loop
        ' The blinking must end with the element visible again, whatever the count.
        Xunit.Assert.Equal(Visibility.Visible, element.Visibility)
        Return intHidden
    End Function
End Module

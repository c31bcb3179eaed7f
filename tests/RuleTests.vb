Imports System.Globalization
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports albefen.Silverlight.Client.Helpers
Imports albefen.Silverlight.Controls
Imports Xunit

''' <summary>The rules, branches and error paths the jobs rest on.</summary>
Public Class RuleTests
    Private Shared Function LegendHeader(ByVal host As PluginHost) As String
        Return CStr(DirectCast(host.Find("tbiLegend"), TabItem).Header)
    End Function

    <Fact> Sub OnlyDeIsGermanAndAutoOrNoneKeepsTheCulture()
        ' The test changes the thread's UI culture, and Finally restores it so later tests, which
        ' run one at a time, keep the old culture.
        Dim culture = Thread.CurrentThread.CurrentUICulture
        Try
            ' Any language but "de" gives English.
            Assert.Equal("Legend", LegendHeader(StartApp("fr")))
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
            ' "auto" and a missing parameter both follow the thread's UI culture, German here.
            Assert.Equal("Legende", LegendHeader(StartApp("auto")))
            Assert.Equal("Legende", LegendHeader(StartApp(Nothing)))
        Finally
            Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact> Sub MeasureOffChecksPanAtFirstAndCoordinatesSwitchMeasureOff()
        Dim host = StartApp()
        host.Click("btnMeasure")
        ' Switching measure off with no tool active before it checks pan.
        host.Click("btnMeasure")
        Assert.True(DirectCast(host.Find("btnPan"), ToggleButton).IsChecked)
        host.Click("btnMeasure")
        ' Choosing the coordinates tool switches measure off.
        host.Click("btnCoord")
        Assert.False(DirectCast(host.Find("btnMeasure"), ToggleButton).IsChecked)
        Assert.True(DirectCast(host.Find("btnCoord"), ToggleButton).IsChecked)
    End Sub

    <Fact> Sub EmptyOrZeroScaleChangesNothing()
        Dim host = StartApp()
        Dim scale = Map(host).MapScale
        ' Empty text and "0" leave the scale unchanged and add no extent history, so previous
        ' stays disabled.
        host.Type("txtMapScale", "")
        host.Key("txtMapScale", Key.Enter)
        host.Type("txtMapScale", "0")
        host.Key("txtMapScale", Key.Enter)
        Assert.Equal(scale, Map(host).MapScale)
        Assert.False(DirectCast(host.Find("btnExtentPrevious"), Control).IsEnabled)
    End Sub

    <Fact> Sub HiddenCoordinatesAreNotUpdated()
        Dim host = StartApp()
        ' A collapsed coordinates box is skipped on mouse move, so its text stays empty.
        host.Find("toolCoords").Visibility = Visibility.Collapsed
        host.Move("uisMap", 10, 10)
        Assert.Equal("", DirectCast(host.Find("toolCoords"), TextBox).Text)
    End Sub

    <Fact> Sub SameRecordReopensAndOtherKindsOrPlaceholdersAreReplaced()
        Dim host = StartApp()
        Dim data = Container(host)
        Dim layer = NewLayer()
        ' A record with no attributes gives the placeholder "Loading layers ...", which the next
        ' entry for the layer replaces.
        data.AddIdentifyEntry(layer, NewRecord("8"), "loading", Nothing)
        Assert.Equal("Loading layers ...", CStr(DirectCast(data.toolIdentify.Children.Single(), Expander).Content))
        data.AddIdentifyEntry(layer, NewRecord("7", "a", "1"), "seven", Nothing)
        data.AddIdentifyEntry(layer, NewRecord("9", "a", "2"), "nine", Nothing)
        ' Adding record 7 again adds no second entry: its existing entry is expanded and the other
        ' collapsed.
        data.AddIdentifyEntry(layer, NewRecord("7", "a", "1"), "seven", Nothing)
        Dim entries = data.toolIdentify.Children.Cast(Of Expander)().ToList()
        Assert.Equal({"seven", "nine"}, entries.Select(Function(e) CStr(e.Header)))
        Assert.Equal({True, False}, entries.Select(Function(e) e.IsExpanded))
        ' Switching from tab entries to a chart clears every earlier entry, nine included, and the
        ' repeated chart adds nothing.
        data.AddIdentifyEntry(layer, NewRecord("7", "a", "1"), "chart", New ChartSettings())
        data.AddIdentifyEntry(layer, NewRecord("7", "a", "1"), "chart", New ChartSettings())
        Assert.Equal({"chart"}, data.toolIdentify.Children.Cast(Of Expander)().Select(Function(e) CStr(e.Header)))
        data.AddIdentifyEntry(layer, NewRecord("9", "a", "2"), "chart nine", New ChartSettings())
        ' Switching back to a tab entry again leaves one entry, and repeating it keeps that entry
        ' expanded.
        data.AddIdentifyEntry(layer, NewRecord("7", "a", "1"), "seven", Nothing)
        data.AddIdentifyEntry(layer, NewRecord("7", "a", "1"), "seven", Nothing)
        Dim entry = DirectCast(data.toolIdentify.Children.Single(), Expander)
        Assert.True(entry.IsExpanded)
    End Sub

    <Fact> Sub LayerLoadedWithoutLegendIsSkipped()
        StartApp()
        ' A DataContainer made outside the page has no legend, so marking a layer loaded adds
        ' nothing.
        Dim data As New DataContainer()
        data.LayerIsLoaded("roads", True)
        Assert.Null(DirectCast(data.tbiLegend.Content, ScrollViewer).Content)
    End Sub
End Class

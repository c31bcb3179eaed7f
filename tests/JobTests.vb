Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports albefen.Silverlight.Client
Imports albefen.Silverlight.Client.Helpers
Imports albefen.Silverlight.Client.Toolkit
Imports albefen.Silverlight.Controls
Imports Xunit

''' <summary>One test a job.</summary>
Public Class JobTests
    <Fact> Sub StartsInGerman()
        ' With "de" the tab header and the pan tooltip both come out in German.
        Dim host = StartApp("de")
        Assert.IsType(Of albefen.Silverlight.MainPage)(host.Root)
        Assert.Equal("Legende", CStr(DirectCast(host.Find("tbiLegend"), TabItem).Header))
        Assert.Equal("Verschieben", CStr(ToolTipService.GetToolTip(host.Find("btnPan"))))
    End Sub

    <Fact> Sub ReportsUnhandledErrorToThePage()
        Dim host = StartApp()
        ' The exception escapes the delivered action and reaches the app's unhandled-error path;
        ' the expected line shows the message's double quotes turned into single quotes inside the
        ' eval string.
        host.Deliver(Sub() Throw New InvalidOperationException("broken ""map"""))
        Assert.StartsWith("eval throw new Error(""Unhandled Error in Silverlight 2 Application broken 'map'", host.BrowserLines.Last())
    End Sub

    <Fact> Sub ToolsAreExclusiveAndMeasureRestoresTheLastOne()
        Dim host = StartApp()
        host.Click("btnZoomIn")
        ' Checking identify unchecks zoom-in, because only one tool stays checked.
        host.Click("btnIdentify")
        Assert.False(DirectCast(host.Find("btnZoomIn"), ToggleButton).IsChecked)
        host.Click("btnMeasure")
        Assert.False(DirectCast(host.Find("btnIdentify"), ToggleButton).IsChecked)
        ' A second measure click switches measure off and checks identify again, the tool that was
        ' active before measure.
        host.Click("btnMeasure")
        Assert.True(DirectCast(host.Find("btnIdentify"), ToggleButton).IsChecked)
        Assert.False(DirectCast(host.Find("btnMeasure"), ToggleButton).IsChecked)
    End Sub

    <Fact> Sub FullExtent()
        Dim host = StartApp()
        Map(host).Extent = New Rect(10, 10, 20, 20)
        ' The full-extent button records the current extent first, so previous returns to the
        ' rectangle set above.
        host.Click("btnFullExtent")
        Assert.Equal(Map(host).FullExtent, Map(host).Extent)
        host.Click("btnExtentPrevious")
        Assert.Equal(New Rect(10, 10, 20, 20), Map(host).Extent)
    End Sub

    <Fact> Sub PreviousAndNextExtent()
        Dim host = StartApp()
        Dim full = Map(host).Extent
        ' An extent change inside Deliver adds a history step, while next stays disabled until
        ' previous has been used.
        host.Deliver(Sub() Map(host).Extent = New Rect(10, 10, 20, 20))
        Assert.False(DirectCast(host.Find("btnExtentNext"), Control).IsEnabled)
        host.Click("btnExtentPrevious")
        Assert.Equal(full, Map(host).Extent)
        ' Previous is disabled once the first recorded extent is shown again.
        Assert.False(DirectCast(host.Find("btnExtentPrevious"), Control).IsEnabled)
        host.Click("btnExtentNext")
        Assert.Equal(New Rect(10, 10, 20, 20), Map(host).Extent)
    End Sub

    <Fact> Sub Print()
        Dim host = StartApp()
        host.Click("btnPrint")
        ' BrowserLines records each call to the page; print is the only one here.
        Assert.Equal({"invoke print("""")"}, host.BrowserLines)
    End Sub

    <Fact> Sub HelpBesideThePage()
        Dim host = StartApp()
        host.Click("btnHelp")
        ' The help page opens in a 475x546 popup beside the page, and the file must sit in the
        ' test output folder.
        Assert.Equal({"popup http://maps.example/viewer/help.html MappetizerHelp 475x546"}, host.BrowserLines)
        Assert.True(IO.File.Exists(IO.Path.Combine(AppContext.BaseDirectory, "help.html")))
    End Sub

    <Fact> Sub FullScreenToggles()
        Dim host = StartApp()
        ' Each click flips full-screen mode.
        host.Click("btnFullScreen")
        Assert.True(Application.Current.Host.Content.IsFullScreen)
        host.Click("btnFullScreen")
        Assert.False(Application.Current.Host.Content.IsFullScreen)
    End Sub

    <Fact> Sub ToolbarSetUp()
        Dim host = StartApp()
        Dim toolbar As New Toolbar()
        ' "INFO" in upper case still hides the info part, while "zoom" leaves the zoom-in button
        ' visible.
        toolbar.SetVisibility("INFO", False)
        toolbar.SetVisibility("zoom", False)
        Assert.False(toolbar.InfoVisibility)
        Assert.Equal(Visibility.Visible, toolbar.btnZoomIn.Visibility)
        toolbar.SetVisibility("prevnext", False)
        ' With prev/next hidden, the Extents setter keeps its value Nothing.
        toolbar.Extents = Map(host).ExtentManager
        Assert.Null(toolbar.Extents)
    End Sub

    <Fact> Sub MapScaleTypedAndEntered()
        Dim host = StartApp()
        ' Non-digit input is dropped as it is typed, so "25000x" leaves "25000".
        host.Type("txtMapScale", "25000x")
        Assert.Equal("25000", DirectCast(host.Find("txtMapScale"), TextBox).Text)
        ' Enter applies the typed scale; the check allows six decimal places.
        host.Key("txtMapScale", Key.Enter)
        Assert.Equal(25000, Map(host).MapScale, 6)
    End Sub

    <Fact> Sub CoordinatesUnderTheMouse()
        Dim host = StartApp()
        host.Move("uisMap", 0, 0)
        ' At pixel 0,0 the text shows map x 0 and y 100000, each in N format.
        Assert.Equal(String.Format("{0:N} : {1:N}", 0, 100000), DirectCast(host.Find("toolCoords"), TextBox).Text)
    End Sub

    <Fact> Sub MeasuresClickedPoints()
        Dim host = StartApp()
        host.Click("btnMeasure")
        host.Click("uisMap", 0, 0)
        ' The points 30 and 40 pixels apart on the axes are 50 pixels apart, and this times metres
        ' per pixel is the shown length with two decimals.
        host.Click("uisMap", 30, 40)
        Dim metresPerPixel = Map(host).Extent.Width / Map(host).ActualWidth
        Assert.Equal((50 * metresPerPixel).ToString("N2"), CStr(DirectCast(host.Find("toolMeasure"), Measure).Content))
        ' The unit "m" is the second TextBlock of a StackPanel beside the measure control.
        Assert.Contains(DirectCast(host.Find("toolMeasure").Parent, Grid).Children, Function(e) TypeOf e Is StackPanel AndAlso DirectCast(DirectCast(e, StackPanel).Children(1), TextBlock).Text = "m")
    End Sub

    <Fact> Sub LegendEntryEnabledWhenLayerLoaded()
        Dim host = StartApp()
        Map(host).Children.Add(NewLayer())
        ' Once the layer is in the map, marking it loaded enables its single legend entry.
        Container(host).LayerIsLoaded("roads", True)
        Dim legend = DirectCast(DirectCast(Container(host).tbiLegend.Content, ScrollViewer).Content, Legend)
        Assert.True(DirectCast(legend.Children.Single(), Control).IsEnabled)
    End Sub

    <Fact> Sub IdentifyEntryAsGrid()
        Dim host = StartApp()
        Dim layer = NewLayer()
        Dim record = NewRecord("7", "name", "Main St")
        record.Attributes.Add(New albefen.Silverlight.Client.Attribute With {.FieldID = "web", .Value = "http://roads.example/7", .IsHyperlink = True})
        record.Image = New AttributeImage With {.ImagePath = "img/7.png", .Width = 40, .Height = 30}
        Container(host).AddIdentifyEntry(layer, record, "Main St", Nothing)
        ' Adding an entry blinks the record's feature element three times.
        Assert.Equal(3, Blinks(layer.Children(0)))
        Dim expander = DirectCast(Container(host).toolIdentify.Children.Single(), Expander)
        Dim entry = DirectCast(expander.Content, IdentifyTabEntry)
        Assert.True(expander.IsExpanded)
        ' Only the plain attribute goes into the grid; the hyperlink attribute becomes a
        ' HyperlinkButton.
        Assert.Equal("name", DirectCast(entry.dtaAttributes.ItemsSource, IEnumerable(Of albefen.Silverlight.Client.Attribute)).Single().FieldID)
        ' The image path resolves against the host root, not the page's folder.
        Assert.Equal("http://maps.example/img/7.png", DirectCast(entry.imgAttr.Source, Media.Imaging.BitmapImage).UriSource.ToString())
        host.Click(DirectCast(entry.Content, StackPanel).Children.OfType(Of HyperlinkButton).Single())
        ' Clicking the link opens its value in a new window.
        Assert.Equal("navigate http://roads.example/7 _blank", host.BrowserLines.Last())
    End Sub

    <Fact> Sub IdentifyEntryAsChart()
        Dim host = StartApp()
        Dim settings As New ChartSettings With {.FieldNames = New List(Of String) From {"pop", "area"}, .TitleFieldName = "name", .XAxisText = "field", .YAxisText = "count"}
        ' Chart settings pick "pop" and "area" in that order for the series; "name" gives the
        ' title and "code" stays out.
        Container(host).AddIdentifyEntry(NewLayer(), NewRecord("7", "name", "Town", "pop", "100", "area", "5.5", "code", "9"), "Town", settings)
        Dim chart = DirectCast(DirectCast(Container(host).toolIdentify.Children.Single(), Expander).Content, IdentifyChartEntry).chrtAttributes
        Assert.Equal({"pop", "area"}, chart.Series(0).ItemsSource.Cast(Of albefen.Silverlight.Client.Attribute).Select(Function(a) a.FieldID))
        Assert.Equal("Town", CStr(chart.Title))
        Assert.Equal({"field", "count"}, chart.Axes.Cast(Of Axis).Select(Function(a) a.Title))
    End Sub

    <Fact> Sub GetIdentifyEntryAddsNothing()
        Dim host = StartApp()
        ' Settings of Nothing give a tab entry, any ChartSettings a chart entry, and neither call
        ' adds to the identify panel.
        Assert.IsType(Of IdentifyTabEntry)(Container(host).GetIdentifyEntry(NewLayer(), NewRecord("7", "a", "1"), "x", Nothing))
        Assert.IsType(Of IdentifyChartEntry)(Container(host).GetIdentifyEntry(NewLayer(), NewRecord("7", "a", "1"), "x", New ChartSettings()))
        Assert.Empty(Container(host).toolIdentify.Children)
    End Sub

    <Fact> Sub InfoTabIsTheToolsPanel()
        Dim host = StartApp()
        Assert.Same(host.Find("toolMapDisplay"), Container(host).GetInfoTab)
    End Sub

    <Fact> Sub AttributeTableInAWindow()
        ' Only starts the app so the controls have an application; the host is not used.
        StartApp()
        Dim layer = NewLayer()
        layer.Children.Add(New TextBlock With {.Name = "roadsrec10"})
        Dim records As New Records With {.SortField = "id"}
        records.Fields.Add(New Field With {.ID = "f0", .Name = "Name"})
        records.Records.Add(NewRecord("9", "name", "Ninth"))
        records.Records.Add(NewRecord("10", "name", "Tenth"))
        Dim table As New Table(layer, records)
        ' A 400-high window gives a grid 330 high; the columns are ID and then each field name.
        Dim window As New FloatableWindow With {.Content = table, .Width = 500, .Height = 400}
        window.Show()
        Assert.Equal(330, table.dtaAttributes.Height)
        Assert.Equal({"ID", "Name"}, table.dtaAttributes.Columns.Select(Function(c) c.Header))
        ' Row 0 after sorting is record 10, so its element roadsrec10, child 1, blinks.
        table.dtaAttributes.SelectedIndex = 0
        Assert.Equal(3, Blinks(layer.Children(1)))
    End Sub
End Class

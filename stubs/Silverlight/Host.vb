'' Stand-in for the browser plug-in's part of Silverlight, written for this project: starts an
'' application, delivers input to named elements, runs the dispatcher queue and the size pass,
'' and prints the element tree and what the page was asked as text.
Imports System.Text
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Namespace System.Windows
    ''' <summary>
    ''' Drives an application as a page would: Start creates it and raises Startup, and each input
    ''' method finds its target, by name or as given, and does nothing when it or a control above it
    ''' is disabled. Deliver runs the input, then a size pass from the root at the host's fixed
    ''' width and height, and sends any exception to UnhandledException. It then runs the dispatcher
    ''' queue until a round finds nothing queued. Print turns the tree into indented text.
    ''' </summary>
    Public Class PluginHost
        Private ReadOnly _dblWidth As Double
        Private ReadOnly _dblHeight As Double
        Public ReadOnly Property Application As Application

        Private Sub New(ByVal app As Application, ByVal width As Double, ByVal height As Double)
            _Application = app
            _dblWidth = width
            _dblHeight = height
        End Sub

        ''' <summary>Creates the application and raises Startup with the init params, as the
        ''' plug-in does for the page at that address.</summary>
        Public Shared Function Start(Of T As {Application, New})(ByVal initParams As IDictionary(Of String, String), ByVal page As Uri, ByVal width As Double, ByVal height As Double) As PluginHost
            HtmlPage.Lines.Clear()
            HtmlPage.Document.DocumentUri = page
            Dim host As New PluginHost(New T(), width, height)
            host.Deliver(Sub() host.Application.OnStartup(New StartupEventArgs(initParams)))
            Return host
        End Function

        Public ReadOnly Property Root As FrameworkElement
            Get
                Return Application.RootVisual
            End Get
        End Property

        ''' <summary>What the page was asked, in order.</summary>
        Public ReadOnly Property BrowserLines As List(Of String)
            Get
                Return HtmlPage.Lines
            End Get
        End Property

        Public Function Find(ByVal name As String) As FrameworkElement
            Return Root.FindName(name)
        End Function

        ''' <summary>Runs the input, then the size pass; an exception escaping either goes to
        ''' UnhandledException. Then the dispatcher queue runs.</summary>
        Public Sub Deliver(ByVal input As Action)
            For Each part In New Action() {input, Sub() If Root IsNot Nothing Then Root.UpdateSize(_dblWidth, _dblHeight)}
                Try
                    part()
                Catch ex As Exception
                    Application.OnUnhandledException(ex)
                End Try
            Next
            ' Queued dispatcher work runs here, before Deliver returns, not later on a UI thread
            ' as in Silverlight.
            Do While Deployment.Current.Dispatcher.RunOnce()
            Loop
        End Sub

        ''' <summary>The element itself, or the one of that name.</summary>
        Private Function Target(ByVal element As Object) As UIElement
            Return If(TypeOf element Is String, Find(element), element)
        End Function

        ''' <summary>Disabled elements, or those inside a disabled control, take no input.</summary>
        Private Function TakesInput(ByVal element As UIElement) As Boolean
            Dim current = TryCast(element, FrameworkElement)
            Do While current IsNot Nothing
                If TypeOf current Is Control AndAlso Not DirectCast(current, Control).IsEnabled Then Return False
                current = current.Parent
            Loop
            Return True
        End Function

        Public Sub Click(ByVal element As Object, Optional ByVal x As Double = 0, Optional ByVal y As Double = 0)
            Dim e = Target(element)
            If Not TakesInput(e) Then Return
            Deliver(Sub()
                        If TypeOf e Is Control Then DirectCast(e, Control).Focus()
                        ' Only MouseLeftButtonUp is raised here; in Silverlight a click raises
                        ' MouseLeftButtonDown before it.
                        e.OnMouseLeftButtonUp(New MouseButtonEventArgs(New Point(x, y)))
                    End Sub)
        End Sub

        Public Sub Move(ByVal element As Object, ByVal x As Double, ByVal y As Double)
            Dim e = Target(element)
            If TakesInput(e) Then Deliver(Sub() e.OnMouseMove(New MouseEventArgs(New Point(x, y))))
        End Sub

        ''' <summary>Types the text over the text box's whole text one character at a time, each
        ''' with its KeyUp.</summary>
        Public Sub Type(ByVal element As Object, ByVal text As String)
            Dim box = DirectCast(Target(element), TextBox)
            If Not TakesInput(box) Then Return
            box.Text = ""
            box.SelectionStart = 0
            For Each ch In text
                Deliver(Sub()
                            box.Text = box.Text.Insert(box.SelectionStart, ch)
                            box.SelectionStart += 1
                            ' Each character is inserted into Text directly and raises only KeyUp
                            ' with Key.Unknown; Silverlight raises KeyDown and KeyUp with the key
                            ' pressed.
                            box.OnKeyUp(New KeyEventArgs(Input.Key.Unknown))
                        End Sub)
            Next
        End Sub

        Public Sub Key(ByVal element As Object, ByVal pressed As Key)
            Dim e = Target(element)
            If TakesInput(e) Then Deliver(Sub() e.OnKeyUp(New KeyEventArgs(pressed)))
        End Sub

        Public Sub SelectRow(ByVal element As Object, ByVal index As Integer)
            Dim grid = DirectCast(Target(element), DataGrid)
            If TakesInput(grid) Then Deliver(Sub() grid.SelectedIndex = index)
        End Sub

        Public Sub [Exit]()
            Application.OnExit()
        End Sub

        ''' <summary>The screen as text: an element a line, indented by depth.</summary>
        Public Function Print() As String
            Dim text As New StringBuilder()
            text.AppendLine(String.Format("page {0} {1}x{2} full screen: {3}", HtmlPage.Document.DocumentUri, _dblWidth, _dblHeight, Application.Host.Content.IsFullScreen))
            If Root IsNot Nothing Then Print(Root, 0, text)
            Return text.ToString()
        End Function

        Private Shared Function Value(ByVal item As Object, ByVal path As String) As Object
            Return item.GetType().GetProperty(path).GetValue(item)
        End Function

        Private Shared Sub Print(ByVal element As FrameworkElement, ByVal depth As Integer, ByVal text As StringBuilder)
            Dim indent = New String(" "c, depth * 2)
            Dim line As New StringBuilder(indent & element.GetType().Name)
            If Not String.IsNullOrEmpty(element.Name) Then line.Append(" #" & element.Name)
            Dim shown As Object = Nothing
            If TypeOf element Is TextBlock Then shown = DirectCast(element, TextBlock).Text
            If TypeOf element Is TextBox Then shown = DirectCast(element, TextBox).Text
            If TypeOf element Is ContentControl AndAlso Not TypeOf DirectCast(element, ContentControl).Content Is UIElement Then shown = DirectCast(element, ContentControl).Content
            If TypeOf element Is TabItem Then shown = DirectCast(element, TabItem).Header
            If TypeOf element Is Expander Then shown = DirectCast(element, Expander).Header
            If TypeOf element Is Chart Then shown = DirectCast(element, Chart).Title
            If shown IsNot Nothing Then line.AppendFormat(" ""{0}""", shown)
            If ToolTipService.GetToolTip(element) IsNot Nothing Then line.AppendFormat(" tip=""{0}""", ToolTipService.GetToolTip(element))
            If TypeOf element Is ToggleButton AndAlso DirectCast(element, ToggleButton).IsChecked Then line.Append(" [checked]")
            If TypeOf element Is Control AndAlso Not DirectCast(element, Control).IsEnabled Then line.Append(" [disabled]")
            If element.Visibility = Visibility.Collapsed Then line.Append(" [collapsed]")
            text.AppendLine(line.ToString())
            If TypeOf element Is DataGrid Then
                Dim grid = DirectCast(element, DataGrid)
                Dim columns = grid.Columns.OfType(Of DataGridTextColumn)()
                text.AppendLine(indent & "  | " & String.Join(" | ", columns.Select(Function(c) c.Header)) & " |")
                For Each item In If(grid.ItemsSource, New Object() {})
                    text.AppendLine(indent & "  | " & String.Join(" | ", columns.Select(Function(c) Value(item, c.Binding.Path))) & " |")
                Next
            End If
            If TypeOf element Is Chart Then
                For Each axis As Axis In DirectCast(element, Chart).Axes
                    text.AppendLine(String.Format("{0}  {1} ""{2}""", indent, axis.GetType().Name, axis.Title))
                Next
                For Each series In DirectCast(element, Chart).Series
                    For Each item In If(series.ItemsSource, New Object() {})
                        text.AppendLine(String.Format("{0}  point {1}: {2}", indent, Value(item, series.IndependentValuePath), Value(item, series.DependentValuePath)))
                    Next
                Next
            End If
            For Each child In element.LogicalChildren
                Print(child, depth + 1, text)
            Next
        End Sub
    End Class
End Namespace

' Wires a map toolbar's buttons to tool selection, extent history, full-screen, printing and help.
' The tool toggle buttons all route through ChangeButtons, which keeps the Measure tool exclusive
' with the other tools and remembers which tool to restore when Measure is switched off. The
' previous and next extent buttons stay disabled until the assigned ExtentManager raises events
' saying its lists are non-empty. A host shows or hides tools through the string overload of
' SetVisibility and listens for FullExtentClicked to reset the map.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Browser
Imports albefen.Silverlight.Client.Helpers
Imports albefen.Silverlight.Client.EventHandlers
Imports albefen.Silverlight.Client

Namespace Controls

    Public Partial Class Toolbar

        ''' <summary>
        ''' Most recent toggle button passed to ChangeButtons, whatever the tool; the plain push
        ''' buttons hand focus back to it after a click.
        ''' </summary>
        Private _objLastToggleButton As ToggleButton = Nothing
        ''' <summary>
        ''' Stays Nothing unless assigned while the next-extent button is visible.
        ''' </summary>
        Private _objExtents As ExtentManager
        Public Event FullExtentClicked As EventHandler

        Public Sub New()
            InitializeComponent()

            ' Both history buttons start disabled because there is no history yet; the extent
            ' manager's events enable them later.
            btnExtentNext.IsEnabled = False
            btnExtentPrevious.IsEnabled = False
        End Sub

        Public Property Extents() As ExtentManager
            Get
                Return _objExtents
            End Get
            Set(ByVal value As ExtentManager)
                ' The manager is stored and its events are hooked only when the prev/next buttons
                ' are shown. SetVisibility("prevnext", True) therefore has to run before this
                ' property is assigned, or the value is dropped.
                If btnExtentNext.Visibility = Windows.Visibility.Visible Then
                    _objExtents = value
                    AddHandler _objExtents.NextExtentsChanged, AddressOf ExtentsManager_ChangeNextExtents
                    AddHandler _objExtents.PreviusExtentsChanged, AddressOf ExtentsManager_ChangePrevExtents
                End If
            End Set
        End Property

        Public ReadOnly Property InfoVisibility() As Boolean
            Get
                ' True unless the Identify button is collapsed.
                Return GetVisibility(btnIdentify)
            End Get
        End Property

        Private Sub btnPan_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            ChangeButtons(CType(sender, ToggleButton))
        End Sub

        Private Sub btnZoomIn_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            ChangeButtons(CType(sender, ToggleButton))
        End Sub

        Private Sub btnZoomOut_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            ChangeButtons(CType(sender, ToggleButton))
        End Sub

        Private Sub btnIdentify_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            ChangeButtons(CType(sender, ToggleButton))
        End Sub

        Private Sub btnCoord_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            ChangeButtons(CType(sender, ToggleButton))
        End Sub

        Private Sub btnMeasure_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            ChangeButtons(CType(sender, ToggleButton))
        End Sub

        Private Sub btnFullScreen_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            ' Flips the plugin's full-screen state. Doing it inside a click handler matters,
            ' because Silverlight only enters full screen from user-initiated input.
            With Application.Current.Host
                .Content.IsFullScreen = Not .Content.IsFullScreen
            End With
            ' Returns focus to the last chosen tool so the push button does not keep it.
            If btnFullScreen.IsFocused AndAlso _objLastToggleButton IsNot Nothing Then
                _objLastToggleButton.Focus()
            End If
        End Sub

        Private Sub btnFullExtent_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            OnFullExtentClicked(New EventArgs)
            If btnFullExtent.IsFocused AndAlso _objLastToggleButton IsNot Nothing Then
                _objLastToggleButton.Focus()
            End If
        End Sub

        Private Sub btnExtentPrevious_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            ' Depends on Extents having been assigned; _objExtents is never checked for Nothing
            ' here.
            _objExtents.UsePreviousExtent()
        End Sub

        Private Sub btnExtentNext_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            _objExtents.UseNextExtent()
        End Sub

        Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            ' Calls the browser's window.print through the HTML bridge, which prints the whole
            ' hosting page.
            HtmlPage.Window.Invoke("print", New String() {""})
        End Sub

        Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            If btnHelp.IsFocused AndAlso _objLastToggleButton IsNot Nothing Then
                _objLastToggleButton.Focus()
            End If
            Dim HelpWindowOptions As New HtmlPopupWindowOptions
            With HelpWindowOptions
                .Height = 546
                .Width = 475
                .Top = 50
                .Left = 50
                .Toolbar = False
                .Menubar = False
                .Location = False
                .Resizeable = True
                .Scrollbars = True
                .Status = False
            End With
            ' Opens help.html, resolved by IOHelper.RelToAbsURI against the application's
            ' location, in a named popup. Reusing the same window name lets the browser reuse that
            ' window.
            HtmlPage.PopupWindow(IOHelper.RelToAbsURI("./help.html"), "MappetizerHelp", HelpWindowOptions)
        End Sub

        Private Sub ExtentsManager_ChangeNextExtents(ByVal sender As Object, ByVal e As EventHandlers.ExtentListEventArgs)
            ' The manager reports whether its forward list is empty, and the button's enabled
            ' state mirrors that.
            If e.IsEmpty Then
                btnExtentNext.IsEnabled = False
            Else
                btnExtentNext.IsEnabled = True
            End If
        End Sub

        Private Sub ExtentsManager_ChangePrevExtents(ByVal sender As Object, ByVal e As EventHandlers.ExtentListEventArgs)
            If e.IsEmpty Then
                btnExtentPrevious.IsEnabled = False
            Else
                btnExtentPrevious.IsEnabled = True
            End If
        End Sub

        ''' <summary>
        ''' Overridable so a derived toolbar can act before or instead of raising the event.
        ''' </summary>
        Protected Overridable Sub OnFullExtentClicked(ByVal e As EventArgs)
            RaiseEvent FullExtentClicked(Me, e)
        End Sub

        Private Function GetVisibility(ByVal objButton As UIElement) As Boolean
            ' Any state other than Collapsed counts as visible.
            If objButton.Visibility = Windows.Visibility.Collapsed Then
                Return False
            Else
                Return True
            End If
        End Function

        Private Sub SetVisibility(ByVal objButton As UIElement, ByVal blnVisibility As Boolean)
            If blnVisibility = True Then
                objButton.Visibility = Windows.Visibility.Visible
            Else
                objButton.Visibility = Windows.Visibility.Collapsed
            End If
        End Sub

        Friend Sub SetVisibility(ByVal strToolName As String, ByVal blnVisibility As Boolean)
            ' Tool names are matched case-insensitively, and an unknown name is silently ignored.
            ' "prevnext" shows or hides both history buttons together.
            Select Case strToolName.ToLower
                Case "info"
                    SetVisibility(btnIdentify, blnVisibility)
                Case "prevnext"
                    SetVisibility(btnExtentPrevious, blnVisibility)
                    SetVisibility(btnExtentNext, blnVisibility)
                Case "measure"
                    SetVisibility(btnMeasure, blnVisibility)
                Case "coord"
                    SetVisibility(btnCoord, blnVisibility)
                Case "print"
                    SetVisibility(btnPrint, blnVisibility)
                Case "help"
                    SetVisibility(btnHelp, blnVisibility)
            End Select
        End Sub

        Private Sub ChangeButtons(ByVal objTButton As ToggleButton)
            ' Static, so it persists across calls and remembers the last Pan, Zoom In, Zoom Out or
            ' Identify choice, starting at Pan.
            Static objLastTButton As ToggleButton = btnPan

            Select Case objTButton.Name.ToLower
                Case "btnPan".ToLower
                    objLastTButton = objTButton

                    btnMeasure.IsChecked = False

                Case "btnZoomIn".ToLower
                    objLastTButton = objTButton

                    btnMeasure.IsChecked = False

                Case "btnZoomOut".ToLower
                    objLastTButton = objTButton

                    btnMeasure.IsChecked = False

                Case "btnIdentify".ToLower
                    objLastTButton = objTButton

                    btnMeasure.IsChecked = False

                ' Coord clears Measure but is not recorded as the tool to restore. If Zoom In,
                ' then Coord, then Measure are chosen and Measure is then unchecked, Zoom In comes
                ' back.
                Case "btnCoord".ToLower

                    btnMeasure.IsChecked = False


                Case "btnMeasure".ToLower
                    ' Measure arrives through Click, after the button has already toggled, so this
                    ' reads its new state. Unchecked means the remembered tool is re-checked,
                    ' which raises that tool's Checked handler and re-enters this method. Checked
                    ' means every other tool is cleared.
                    If btnMeasure.IsChecked = False Then
                        objLastTButton.IsChecked = True
                    Else
                        btnPan.IsChecked = False
                        btnZoomIn.IsChecked = False
                        btnZoomOut.IsChecked = False
                        btnIdentify.IsChecked = False
                        btnCoord.IsChecked = False
                    End If
            End Select

            ' Recorded for every button, including Coord and Measure, unlike the static above.
            _objLastToggleButton = objTButton
        End Sub

        Private Sub btnMeasure_Indeterminate(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        End Sub
    End Class
End Namespace

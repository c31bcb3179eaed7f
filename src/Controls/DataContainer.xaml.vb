Imports albefen.Silverlight.Client
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Input
Imports albefen.Silverlight.Client.Toolkit

Namespace Controls
Partial Public Class DataContainer
    Inherits System.Windows.Controls.UserControl
    Dim _dblIdentifyMaxWidth As Double = 0.0 '' we store the max width of the entries with properties to meet the case there aren't any displayable properties for future entries
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    Public Sub LayerIsLoaded(ByVal layerID As String, ByVal isEnabled As Boolean)
        '' called when the Layer has been loaded by pressing the enable button so its in memory
        '' need to enable the corresponding Legend Layer entry cos otherwise where do we want to display the info?
        Dim _scvLegend As ScrollViewer = DirectCast(Me.tbiLegend.Content, ScrollViewer)
        ' Until the legend is set, the call is skipped and the entry is not enabled.
        If _scvLegend.Content IsNot Nothing Then
            DirectCast(_scvLegend.Content, Legend).EnableLegLayerEntry(layerID, isEnabled)

        End If
    End Sub

    ''' <summary>
    ''' adds a tab for the current record with corresponding attributes
    ''' </summary>
    ''' <param name="inFLayer">identified FeatureLayer object</param>
    ''' <param name="inRecord">current identified record containing infos</param>
    ''' <param name="chartSett">type of chart with corresponding data template</param>
    ''' <remarks></remarks>
    Public Sub AddIdentifyEntry(ByVal inFLayer As Client.FeatureLayer, ByVal inRecord As Client.Record, ByVal headerText As String, ByVal chartSett As Helpers.ChartSettings)
        Dim _expGenEntry As New Expander() ' Expander entry for the general infos about the identified feature
        _expGenEntry.Margin = New Thickness(10, 10, 10, 5)
        _expGenEntry.HorizontalAlignment = Windows.HorizontalAlignment.Stretch
        _expGenEntry.IsExpanded = False
        _expGenEntry.Header = headerText

        '' first test alreay existing (and remove) the entry imidiatly before creating a new one
        Dim bolAlreadyExists As Boolean = False
        If chartSett Is Nothing Then
            '' standard identify

            Dim tabRef As IdentifyTabEntry = Nothing
            For Each _panEl As UIElement In Me.toolIdentify.Children.ToList()
                If _panEl.GetType().Equals(_expGenEntry.GetType()) Then
                    Dim _expGen As Expander = DirectCast(_panEl, Expander)
                    If _expGen.IsExpanded Then
                        _expGen.IsExpanded = False
                    End If
                    tabRef = TryCast(_expGen.Content, IdentifyTabEntry)
                    If tabRef IsNot Nothing Then
                        '' make sure to not create twice the entry for same record when reselectiong the same layer
                        If tabRef.ID = inRecord.RecID Then
                            ' A matching record re-opens its existing entry and nothing new is
                            ' added. The loop still runs on, so every other entry is collapsed.
                            _expGen.IsExpanded = True
                            bolAlreadyExists = True
                        End If
                    Else
                        ' The loop runs over a copy of Children, so every Expander whose content
                        ' is not a tab entry, such as a chart entry or a loading placeholder, is removed.
                        Me.toolIdentify.Children.Remove(_expGen)
                    End If
                End If
            Next
            If bolAlreadyExists Then
                Return
            End If

            '' then add new entry
            If inRecord.Attributes.Count > 0 Then
                '' filling up the content/attribute values of the identified record
                If Me._dblIdentifyMaxWidth = 0.0 Then
                    '' only calculate, first time, the max width available for a record in the container in the data (convention is calculated just for first one but guaranteed to be identical for the others)
                    Me._dblIdentifyMaxWidth = Me.ActualWidth - _expGenEntry.Margin.Left - _expGenEntry.Margin.Right
                End If
                ' Zero means the width is not yet computed. The first result, e.g. 300 wide minus
                ' the 10 + 10 margins = 280, is reused for all later entries.
                tabRef = New IdentifyTabEntry(inFLayer, inRecord, Me._dblIdentifyMaxWidth)
                _expGenEntry.Content = tabRef

                '' locating the entry while expanding/collapsing (for this during creation it should be overwritten with this one (create + locate))
                AddHandler _expGenEntry.Expanded, AddressOf tabRef.Expander_Expanded
                AddHandler _expGenEntry.MouseLeftButtonUp, AddressOf tabRef.Expander_MouseLeftButtonUp

            Else
                ' Entries without attributes only show loading text. The next call removes such a
                ' placeholder because its content is not an entry type.
                _expGenEntry.Content = My.Resources.StringLibrary.strLoadLayers & " ..."
            End If
            Me.toolIdentify.Children.Add(_expGenEntry)
            ' Expanding after Add leaves the new entry as the only open one, since the loop above
            ' collapsed all others.
            _expGenEntry.IsExpanded = True
        Else
            Dim chartRef As IdentifyChartEntry = Nothing
            For Each _panEl As UIElement In Me.toolIdentify.Children.ToList()
                If _panEl.GetType().Equals(_expGenEntry.GetType()) Then
                    Dim _expGen As Expander = DirectCast(_panEl, Expander)
                    If _expGen.IsExpanded Then
                        _expGen.IsExpanded = False
                    End If
                    chartRef = TryCast(_expGen.Content, IdentifyChartEntry)
                    If chartRef IsNot Nothing Then
                        '' make sure to not create twice the entry for same record when reselectiong the same layer
                        If chartRef.ID = inRecord.RecID Then
                            _expGen.IsExpanded = True
                            bolAlreadyExists = True
                        End If
                    Else
                        ' This mirrors the tab branch: every tab entry or placeholder is removed.
                        ' Switching between table and chart identify therefore replaces all old entries.
                        Me.toolIdentify.Children.Remove(_expGen)
                    End If
                End If
            Next
            If bolAlreadyExists Then
                Return
            End If

            '' then add new entry
            If inRecord.Attributes.Count > 0 Then
                '' filling up the content/attribute values of the identified record
                chartRef = New IdentifyChartEntry(inFLayer, inRecord, chartSett)
                _expGenEntry.Content = chartRef

                '' locating the entry while expanding/collapsing (for this during creation it should be overwritten with this one (create + locate))
                AddHandler _expGenEntry.Expanded, AddressOf chartRef.Expander_Expanded
                AddHandler _expGenEntry.MouseLeftButtonUp, AddressOf chartRef.Expander_MouseLeftButtonUp

            Else
                _expGenEntry.Content = My.Resources.StringLibrary.strLoadLayers & " ..."
            End If
            Me.toolIdentify.Children.Add(_expGenEntry)
            _expGenEntry.IsExpanded = True
        End If

    End Sub

    ''' <summary>
    ''' meery wrapper on creation parameters but ok
    ''' </summary>
    ''' <param name="inFLayer"></param>
    ''' <param name="inRecord"></param>
    ''' <param name="headerText"></param>
    ''' <param name="chartSett"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdentifyEntry(ByVal inFLayer As Client.FeatureLayer, ByVal inRecord As Client.Record, ByVal headerText As String, ByVal chartSett As Helpers.ChartSettings) As UIElement
        Dim _returnElement As UIElement = Nothing
        If chartSett Is Nothing Then
            ' Unlike AddIdentifyEntry, this uses the current width of toolIdentify and adds
            ' nothing to the panel.
            _returnElement = New IdentifyTabEntry(inFLayer, inRecord, Me.toolIdentify.ActualWidth)
        Else
            _returnElement = New IdentifyChartEntry(inFLayer, inRecord, chartSett)
        End If
        Return _returnElement
    End Function


    Public ReadOnly Property GetInfoTab() As StackPanel
        Get

            Dim _scvInfos As ScrollViewer = DirectCast(Me.tbiTools.Content, ScrollViewer)
            ' This returns the panel of the tools tab (toolMapDisplay), which must stay the direct
            ' content of its ScrollViewer.
            Return DirectCast(_scvInfos.Content, StackPanel)
        End Get
    End Property

    ''' <summary>
    ''' sets new coordinates to the coordinates textbox
    ''' </summary>
    ''' <param name="sender">classes who call the method</param>
    ''' <param name="e">event arguments</param>
    ''' <remarks></remarks>
    Public Sub Map_CoordChanged(ByVal sender As System.Object, ByVal e As albefen.Silverlight.Client.EventHandlers.CoordChangedEventArgs)
        ' While the box is hidden no update is made, so it shows a stale value when shown again.
        ' "N" uses the current culture, e.g. 1234.5 as "1,234.50" in en-US.
        If Me.toolCoords.Visibility = Windows.Visibility.Visible Then
            '' it will update (in right formatting) if the textbox is visible only
            Me.toolCoords.Text = [String].Format("{0:N} : {1:N}", e.Coordinate.X, e.Coordinate.Y)
        End If

    End Sub

    Private Sub txtMapScale_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs)
        '' checks if a (valid) scale is entered
        Dim _str As String = DirectCast(sender, TextBox).Text
        If e.Key = Key.Enter Then
            '' if Enter is used the content, if it is a valid one (is checked by converter), is put into the mapscale property
            Dim _ex As BindingExpression = Me.txtMapScale.GetBindingExpression(TextBox.TextProperty)
            _ex.UpdateSource()
            ' Marking Enter as handled keeps parent elements from also reacting to it.
            e.Handled = True
        ElseIf _str.Length > 0 AndAlso Not Integer.TryParse(_str, 0) Then
            DirectCast(sender, TextBox).Text = _str.Substring(0, _str.Length - 1)
            DirectCast(sender, TextBox).SelectionStart = _str.Length - 1

        End If
    End Sub

    Private Sub toolIdentify_SizeChanged(ByVal sender As System.Object, ByVal e As System.Windows.SizeChangedEventArgs)

    End Sub
End Class
End Namespace

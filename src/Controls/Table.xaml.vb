Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.ComponentModel
Imports albefen.Silverlight.Client
Imports System.Collections.ObjectModel

Namespace Controls
Partial Public Class Table
    '' the reference to this layer and its reference to the corresponding attributes
    Dim _objLayer As Client.Layer
    Public Sub New(ByVal inLayer As Client.Layer, ByVal inRecords As Client.Records)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me._objLayer = inLayer

        '' populate the list of records
        BuildRecordList(inRecords)
    End Sub

    Private Sub dtaAttributes_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        If Me._objLayer Is Nothing Then
            Return
        End If
        Dim dtaSender As System.Windows.Controls.DataGrid = CType(sender, System.Windows.Controls.DataGrid)
        If dtaSender.SelectedIndex <> -1 Then
            '' Now find the ID of the selected record
            '' use reflection that seems to be the only way to get it
            Dim _t As System.Type = dtaSender.SelectedItem.GetType()
            ' The property name must stay "id", the key written in GenerateData and bound by the
            ' ID column. If the generated item has no such property, GetProperty returns Nothing
            ' and this line throws.
            Dim _strID As String = _t.GetProperty("id").GetValue(dtaSender.SelectedItem, Nothing).ToString()

            '' now flash the selected record in the map
            '' therefore we need to prepare the divName of the corresponding feature
            Dim _strDivID As String = [String].Format("{0}rec{1}", Me._objLayer.Name, _strID)

            ' The div ID joins the layer element's name, "rec" and the record id: layer "roads"
            ' and id 17 give "roadsrec17".
            Me._objLayer.FlashElement(_strDivID, 3)

        End If

    End Sub

    Private Sub dtaAttributes_SizeChanged(ByVal sender As System.Object, ByVal e As System.Windows.SizeChangedEventArgs)
        Dim _oParent As System.Windows.Controls.FloatableWindow = TryCast(Parent, System.Windows.Controls.FloatableWindow)
        ' This assumes the parent is a FloatableWindow. The grid stays 70 shorter than the window,
        ' e.g. 400 gives 330.
        Me.dtaAttributes.Height = _oParent.ActualHeight - 70
    End Sub

    ''' <summary>
    ''' builds the attribute datalist/table on _objLayer-activating
    ''' </summary>
    ''' <param name="inRecords">in the list of records found during identification</param>
    ''' <remarks></remarks>
    Private Sub BuildRecordList(ByVal inRecords As Client.Records)
        ' Without records the grid gets no columns and no rows.
        If inRecords Is Nothing Then
            Return
        End If

        '' add the OID first, since it is not a part of the fields collection
        Dim _bind As New Binding("id")
        ' The ID column is added before the field loop, so it is always the leftmost.
        Dim _dtaColumn As New DataGridTextColumn()
        _dtaColumn.Header = "ID"
        _dtaColumn.Binding = _bind
        Me.dtaAttributes.Columns.Add(_dtaColumn)
        '' add all other attributes

        Dim _lstFlds As List(Of Field) = inRecords.Fields
        For Each fld In _lstFlds
            ' A column only shows data if fld.ID equals one of the keys "f0", "f1", ... built in
            ' GenerateData, so field IDs must follow the order of ValuesAsString.
            _bind = New Binding(fld.ID)
            _dtaColumn = New DataGridTextColumn()
            _dtaColumn.Header = fld.Name
            _dtaColumn.Binding = _bind
            Me.dtaAttributes.Columns.Add(_dtaColumn)
        Next
        Me.dtaAttributes.ItemsSource = GenerateData(inRecords.Records, inRecords.SortField)
    End Sub

    ''' <summary>
    ''' generates the list of data to display in the data grid
    ''' </summary>
    ''' <param name="lstRecs">records who haven been found</param>
    ''' <param name="strSortField">field that records are sorted by (here number)</param>
    ''' <returns>sorted list of object arrays (filled from records)</returns>
    ''' <remarks></remarks>
    Private Function GenerateData(ByVal lstRecs As List(Of Record), ByVal strSortField As String) As PagedCollectionView
        Dim arrData As New List(Of IDictionary)()
        For Each record As Record In lstRecs
            Dim d As IDictionary = New Dictionary(Of String, Object)()
            ' The number is stored as text, so sorting on "id" is string order: "10" sorts before
            ' "9".
            d("id") = record.Number.ToString()
            '' populate the values to display, excluding the Number
            Dim _lstValues As List(Of String) = record.ValuesAsString
            For index = 0 To _lstValues.Count - 1
                ' Keys follow the value position: values {"A","B"} give f0 = "A" and f1 = "B".
                d("f" & index) = _lstValues(index)
            Next

            arrData.Add(d)
        Next

        Dim pcv As New PagedCollectionView(DataSourceCreator.ToDataSource(arrData))

        ' With no sort field, rows keep the order of lstRecs. Otherwise the name must match a
        ' generated property such as "id" or "f2".
        If Not [String].IsNullOrEmpty(strSortField) Then
            pcv.SortDescriptions.Add(New SortDescription(strSortField, ListSortDirection.Ascending))
        End If

        Return pcv
    End Function
End Class
End Namespace

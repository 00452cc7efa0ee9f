' Stand-in for the Infragistics grid (UltraGrid), written for BulkPWEdit: only the members the program uses, shown with a standard DataGridView.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinDataSource

Namespace Infragistics.Win.UltraWinGrid

    ''' <summary>
    ''' The enumerations in this file hold only the few values the program uses, so they lack most
    ''' members of the Infragistics enumerations of the same names, and their numeric values need
    ''' not match the library's.
    ''' </summary>
    Public Enum CellClickAction
        [Default]
        EditAndSelectText
    End Enum

    Public Enum HeaderClickAction
        [Default]
        SortMulti
    End Enum

    Public Enum MergedCellStyle
        [Default]
        Always
    End Enum

    Public Enum SelectType
        [Default]
        None
        [Single]
    End Enum

    Public Enum ScrollBounds
        [Default]
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum

    Public Enum AutoFitStyle
        None
        ExtendLastColumn
    End Enum

    Public Enum AllowAddNew
        [Default]
        No
    End Enum

    Public Enum AllowColMoving
        [Default]
        NotAllowed
    End Enum

    Public Enum AllowColSizing
        [Default]
        Free
    End Enum

    Public Enum AllowRowSummaries
        [Default]
        [False]
    End Enum

    Public Enum ColumnSizingArea
        [Default]
        EntireColumn
    End Enum

    Public Enum RowSizing
        [Default]
        Fixed
    End Enum

    Public Enum SupportDataErrorInfo
        [Default]
        RowsOnly
    End Enum

    Public Enum ColumnStyle
        [Default]
        CheckBox
    End Enum

    Public Enum ColumnAutoSizeMode
        [Default]
        AllRowsInBand
    End Enum

    ''' <summary>
    ''' A grid showing the first table of a DataSet or the rows of an UltraDataSource. The rows and
    ''' the values of added (unbound) columns live here; a DataGridView in virtual mode shows them,
    ''' so sorting only reorders this list.
    ''' </summary>
    Public Class UltraGrid
        Inherits Control
        Implements ISupportInitialize

        Friend WithEvents dgvView As DataGridView
        Private WithEvents moUltraSource As UltraDataSource
        Private moDataSource As Object
        Private ReadOnly moLayout As UltraGridLayout
        Private ReadOnly moRows As RowsCollection
        Private ReadOnly mlstRows As New List(Of UltraGridRow)
        Private mbRowsStale As Boolean

        Public Event DoubleClickCell(ByVal sender As Object, ByVal e As DoubleClickCellEventArgs)
        Public Event DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs)

        Public Sub New()
            dgvView = New DataGridView()
            dgvView.Dock = DockStyle.Fill
            dgvView.VirtualMode = True
            dgvView.AllowUserToAddRows = False
            dgvView.AllowUserToDeleteRows = False
            dgvView.RowHeadersVisible = False
            dgvView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgvView.MultiSelect = False
            Me.Controls.Add(dgvView)
            moLayout = New UltraGridLayout(Me)
            moRows = New RowsCollection(Me)
        End Sub

        ''' <summary>
        ''' A DataSet (its first table), an UltraDataSource or Nothing. Each set reads the source
        ''' anew: its columns replace the bound columns, added columns stay, all rows are new.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return moDataSource
            End Get
            Set(ByVal value As Object)
                ' Only a DataSet or an UltraDataSource is accepted here; an Infragistics grid also
                ' binds to a DataTable, a DataView and other lists, which this stub rejects with
                ' an ArgumentException.
                If value IsNot Nothing AndAlso Not TypeOf value Is DataSet AndAlso Not TypeOf value Is UltraDataSource Then
                    Throw New ArgumentException("The grid shows only a DataSet or an UltraDataSource.")
                End If
                moDataSource = value
                moUltraSource = TryCast(value, UltraDataSource)
                BindColumns()
                LoadRows(False)
            End Set
        End Property

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return moLayout
            End Get
        End Property

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return moRows
            End Get
        End Property

        ''' <summary>The row of the current cell; Nothing until the user picks a row.</summary>
        Public ReadOnly Property ActiveRow As UltraGridRow
            Get
                If dgvView.CurrentCell Is Nothing Then Return Nothing
                Dim iRow As Integer = dgvView.CurrentCell.RowIndex
                If iRow < 0 OrElse iRow >= RowList.Count Then Return Nothing
                Return RowList(iRow)
            End Get
        End Property

        Private ReadOnly Property Band As UltraGridBand
            Get
                Return moLayout.Bands(0)
            End Get
        End Property

        ''' <summary>Replaces the bound columns with the source's columns and rebuilds the view's columns.</summary>
        Private Sub BindColumns()
            Dim lstBound As New List(Of UltraGridColumn)
            Dim oDataSet As DataSet = TryCast(moDataSource, DataSet)

            ' Only the first table's own columns are read; its relations to other tables are
            ' ignored, whereas an Infragistics grid bound to a DataSet shows related tables as
            ' child bands.
            If oDataSet IsNot Nothing AndAlso oDataSet.Tables.Count > 0 Then
                For Each oDataColumn As DataColumn In oDataSet.Tables(0).Columns
                    lstBound.Add(New UltraGridColumn(Band, oDataColumn.ColumnName, True, oDataColumn.DataType, False))
                Next
            ElseIf moUltraSource IsNot Nothing Then
                For Each oDataColumn As UltraDataColumn In moUltraSource.Band.Columns.mlstColumns
                    lstBound.Add(New UltraGridColumn(Band, oDataColumn.Key, True, GetType(Object), oDataColumn.ReadOnly = DefaultableBoolean.True))
                Next
            End If

            Band.SortedColumns.mlstSorted.Clear()
            Band.Columns.mlstColumns.RemoveAll(Function(oColumn As UltraGridColumn) oColumn.IsBound)
            Band.Columns.mlstColumns.InsertRange(0, lstBound)

            dgvView.Rows.Clear()
            dgvView.Columns.Clear()
            dgvView.ReadOnly = (moLayout.Override.AllowUpdate = DefaultableBoolean.False)
            dgvView.RowHeadersVisible = (moLayout.Override.RowSelectors = DefaultableBoolean.True)
            For Each oColumn As UltraGridColumn In Band.Columns.mlstColumns
                AddViewColumn(oColumn)
            Next
            For Each oColumn As UltraGridColumn In Band.Columns.mlstColumns
                If oColumn.Header.VisiblePosition >= 0 Then oColumn.ApplyVisiblePosition()
            Next
        End Sub

        ''' <summary>
        ''' Reads the source's rows into the grid's row list. With bKeepRows a row that is still in
        ''' the source keeps its grid row, and so its added-column values.
        ''' </summary>
        Private Sub LoadRows(ByVal bKeepRows As Boolean)
            Dim dicOld As New Dictionary(Of Object, UltraGridRow)
            If bKeepRows Then
                For Each oRow As UltraGridRow In mlstRows
                    dicOld(oRow.moSource) = oRow
                Next
            End If
            mlstRows.Clear()
            mbRowsStale = False

            Dim lstSource As New List(Of Object)
            Dim oDataSet As DataSet = TryCast(moDataSource, DataSet)
            If oDataSet IsNot Nothing AndAlso oDataSet.Tables.Count > 0 Then
                For Each oDataRow As DataRow In oDataSet.Tables(0).Rows
                    If oDataRow.RowState <> DataRowState.Deleted Then lstSource.Add(oDataRow)
                Next
            ElseIf moUltraSource IsNot Nothing Then
                For Each oDataRow As UltraDataRow In moUltraSource.Rows
                    lstSource.Add(oDataRow)
                Next
            End If

            For Each oSourceRow As Object In lstSource
                Dim oRow As UltraGridRow = Nothing
                If Not dicOld.TryGetValue(oSourceRow, oRow) Then oRow = New UltraGridRow(Me, oSourceRow)
                oRow.miIndex = mlstRows.Count
                mlstRows.Add(oRow)
            Next

            SyncRowCount()
            If Band.SortedColumns.mlstSorted.Count > 0 Then SortRows()
            dgvView.CurrentCell = Nothing
            dgvView.Invalidate()
        End Sub

        Private Sub SyncRowCount()
            ' The view can hold rows only once it has columns.
            If dgvView.Columns.Count > 0 AndAlso dgvView.RowCount <> mlstRows.Count Then dgvView.RowCount = mlstRows.Count
        End Sub

        ''' <summary>
        ''' Rows added to or cleared from the UltraDataSource are read again once, when the grid's
        ''' rows are next used or after the code that changed them has finished.
        ''' </summary>
        Private Sub moUltraSource_Changed(ByVal bRowsChanged As Boolean) Handles moUltraSource.Changed
            If bRowsChanged AndAlso Not mbRowsStale Then
                mbRowsStale = True
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf EnsureRows))
            End If
            dgvView.Invalidate()
        End Sub

        Private Sub EnsureRows()
            If mbRowsStale Then LoadRows(True)
        End Sub

        ''' <summary>The grid's rows in their present order, read again first if the source's rows changed.</summary>
        Friend ReadOnly Property RowList As List(Of UltraGridRow)
            Get
                EnsureRows()
                Return mlstRows
            End Get
        End Property

        ''' <summary>
        ''' Adds the view column that shows oColumn (a check box column for the check box style),
        ''' at iAt or at the end. A view column that oColumn already has is replaced, keeping its
        ''' width and, unless iAt is given, its place.
        ''' </summary>
        Friend Sub AddViewColumn(ByVal oColumn As UltraGridColumn, Optional ByVal iAt As Integer = -1)
            Dim oView As DataGridViewColumn
            If oColumn.Style = ColumnStyle.CheckBox Then
                oView = New DataGridViewCheckBoxColumn()
            Else
                oView = New DataGridViewTextBoxColumn()
            End If
            oView.Name = oColumn.Key
            oView.HeaderText = oColumn.Header.Caption
            oView.Visible = Not oColumn.Hidden
            oView.ReadOnly = oColumn.mbReadOnly
            oView.SortMode = DataGridViewColumnSortMode.Programmatic
            If oColumn.LockedWidth Then oView.Resizable = DataGridViewTriState.False
            If oColumn.miWidth > 0 Then oView.Width = oColumn.miWidth
            oView.Tag = oColumn

            If oColumn.moView IsNot Nothing AndAlso dgvView.Columns.Contains(oColumn.moView) Then
                If iAt < 0 Then iAt = oColumn.moView.Index
                oView.Width = oColumn.moView.Width
                dgvView.Columns.Remove(oColumn.moView)
            End If
            If iAt < 0 OrElse iAt > dgvView.Columns.Count Then iAt = dgvView.Columns.Count
            oColumn.moView = oView
            dgvView.Columns.Insert(iAt, oView)
            SyncRowCount()
        End Sub

        Friend Sub RemoveViewColumn(ByVal oColumn As UltraGridColumn)
            If oColumn.moView IsNot Nothing AndAlso dgvView.Columns.Contains(oColumn.moView) Then dgvView.Columns.Remove(oColumn.moView)
            oColumn.moView = Nothing
        End Sub

        ''' <summary>Sets the width of oColumn to fit its caption and the values of its rows.</summary>
        Friend Sub AutoResizeColumn(ByVal oColumn As UltraGridColumn)
            If oColumn.moView Is Nothing Then Exit Sub
            Dim oHeaderFont As Font = dgvView.ColumnHeadersDefaultCellStyle.Font
            If oHeaderFont Is Nothing Then oHeaderFont = dgvView.Font
            Dim oCellFont As Font = dgvView.DefaultCellStyle.Font
            If oCellFont Is Nothing Then oCellFont = dgvView.Font

            ' Room for the sort arrow beside the caption.
            Dim iWidth As Integer = TextRenderer.MeasureText(oColumn.Header.Caption, oHeaderFont).Width + 20
            If oColumn.Style = ColumnStyle.CheckBox Then
                iWidth = Math.Max(iWidth, 25)
            Else
                ' Without AllRowsInBand only about the rows that fit on screen are measured.
                Dim iLast As Integer = RowList.Count - 1
                If oColumn.AutoSizeMode <> ColumnAutoSizeMode.AllRowsInBand Then
                    iLast = Math.Min(iLast, dgvView.ClientSize.Height \ Math.Max(dgvView.RowTemplate.Height, 1))
                End If
                For iRow As Integer = 0 To iLast
                    Dim strText As String = Convert.ToString(mlstRows(iRow).GetValue(oColumn))
                    iWidth = Math.Max(iWidth, TextRenderer.MeasureText(strText, oCellFont).Width + 8)
                Next
            End If
            oColumn.moView.Width = iWidth
            oColumn.miWidth = iWidth
        End Sub

        ''' <summary>Orders the rows by the band's sorted columns; rows that compare equal keep their order.</summary>
        Friend Sub SortRows()
            EnsureRows()
            Dim lstSorted As List(Of SortedColumnsCollection.SortKey) = Band.SortedColumns.mlstSorted
            For Each oView As DataGridViewColumn In dgvView.Columns
                oView.HeaderCell.SortGlyphDirection = SortOrder.None
            Next
            If lstSorted.Count = 0 Then Exit Sub

            ' The active row stays active at its new place.
            EndViewEdit()
            Dim oActive As UltraGridRow = ActiveRow
            Dim iActiveColumn As Integer = If(oActive Is Nothing, -1, dgvView.CurrentCell.ColumnIndex)
            mlstRows.Sort(Function(oA As UltraGridRow, oB As UltraGridRow) As Integer
                              For Each oKey As SortedColumnsCollection.SortKey In lstSorted
                                  Dim iResult As Integer = CompareValues(oA.GetValue(oKey.oColumn), oB.GetValue(oKey.oColumn))
                                  If iResult <> 0 Then Return If(oKey.bDescending, -iResult, iResult)
                              Next
                              Return oA.miIndex.CompareTo(oB.miIndex)
                          End Function)
            For iRow As Integer = 0 To mlstRows.Count - 1
                mlstRows(iRow).miIndex = iRow
            Next
            For Each oKey As SortedColumnsCollection.SortKey In lstSorted
                If oKey.oColumn.moView IsNot Nothing Then
                    oKey.oColumn.moView.HeaderCell.SortGlyphDirection = If(oKey.bDescending, SortOrder.Descending, SortOrder.Ascending)
                End If
            Next
            If oActive IsNot Nothing Then dgvView.CurrentCell = dgvView.Rows(oActive.miIndex).Cells(iActiveColumn)
            dgvView.Invalidate()
        End Sub

        ''' <summary>Empty values first, then numbers and dates by value, text ignoring case.</summary>
        Private Shared Function CompareValues(ByVal oA As Object, ByVal oB As Object) As Integer
            Dim bEmptyA As Boolean = oA Is Nothing OrElse TypeOf oA Is DBNull
            Dim bEmptyB As Boolean = oB Is Nothing OrElse TypeOf oB Is DBNull
            If bEmptyA OrElse bEmptyB Then Return bEmptyB.CompareTo(bEmptyA)
            If oA.GetType() Is oB.GetType() AndAlso Not TypeOf oA Is String AndAlso TypeOf oA Is IComparable Then
                Return DirectCast(oA, IComparable).CompareTo(oB)
            End If
            Return String.Compare(oA.ToString(), oB.ToString(), StringComparison.CurrentCultureIgnoreCase)
        End Function

        Friend Sub EndViewEdit()
            If dgvView.IsCurrentCellInEditMode Then dgvView.EndEdit()
        End Sub

        Private Function ColumnOfView(ByVal iViewColumn As Integer) As UltraGridColumn
            If iViewColumn < 0 OrElse iViewColumn >= dgvView.Columns.Count Then Return Nothing
            Return TryCast(dgvView.Columns(iViewColumn).Tag, UltraGridColumn)
        End Function

        Private Sub dgvView_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvView.CellValueNeeded
            Dim oColumn As UltraGridColumn = ColumnOfView(e.ColumnIndex)
            If oColumn Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= mlstRows.Count Then Exit Sub
            e.Value = mlstRows(e.RowIndex).GetValue(oColumn)
        End Sub

        Private Sub dgvView_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvView.CellValuePushed
            Dim oColumn As UltraGridColumn = ColumnOfView(e.ColumnIndex)
            If oColumn Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= mlstRows.Count Then Exit Sub
            mlstRows(e.RowIndex).SetValue(oColumn, e.Value)
        End Sub

        Private Sub dgvView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvView.CurrentCellDirtyStateChanged
            ' A click in a check box counts at once, not only when the user leaves the cell.
            If dgvView.IsCurrentCellDirty AndAlso TypeOf dgvView.CurrentCell Is DataGridViewCheckBoxCell Then
                dgvView.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        Private Sub dgvView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvView.CellDoubleClick
            Dim oColumn As UltraGridColumn = ColumnOfView(e.ColumnIndex)
            If oColumn Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= RowList.Count Then Exit Sub
            Dim oRow As UltraGridRow = RowList(e.RowIndex)
            RaiseEvent DoubleClickCell(Me, New DoubleClickCellEventArgs(New UltraGridCell(oRow, oColumn)))
            RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(oRow))
        End Sub

        Private Sub dgvView_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvView.ColumnHeaderMouseClick
            ' With header-click sorting a click sorts by that column; a second click reverses it.
            Dim oColumn As UltraGridColumn = ColumnOfView(e.ColumnIndex)
            If oColumn Is Nothing OrElse moLayout.Override.HeaderClickAction <> HeaderClickAction.SortMulti Then Exit Sub
            Dim lstSorted As List(Of SortedColumnsCollection.SortKey) = Band.SortedColumns.mlstSorted
            Dim bDescending As Boolean = lstSorted.Count > 0 AndAlso lstSorted(0).oColumn Is oColumn AndAlso Not lstSorted(0).bDescending
            ' Each header click clears the sort and sorts by the clicked column alone, so no
            ' multi-column sort is built here; in Infragistics, SortMulti lets the user add
            ' further sort columns with the Ctrl key.
            Band.SortedColumns.Clear()
            Band.SortedColumns.Add(oColumn, bDescending, False)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The grid's settings. Only the band, AllowUpdate, RowSelectors and HeaderClickAction change what the grid does.</summary>
    Public Class UltraGridLayout
        Private ReadOnly moBands As BandsCollection

        Friend Sub New(ByVal oGrid As UltraGrid)
            moBands = New BandsCollection(oGrid)
        End Sub

        Public ReadOnly Property Bands As BandsCollection
            Get
                Return moBands
            End Get
        End Property

        ''' <summary>Where the designer puts the band it describes.</summary>
        Public ReadOnly Property BandsSerializer As BandsCollection
            Get
                Return moBands
            End Get
        End Property

        Public ReadOnly Property Override As UltraGridOverride = New UltraGridOverride()
        Public ReadOnly Property GroupByBox As GroupByBox = New GroupByBox()
        Public Property Appearance As Appearance
        Public Property CaptionAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property AutoFitStyle As AutoFitStyle
    End Class

    Public Class GroupByBox
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property PromptAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property RowAppearance As Appearance
        Public Property TemplateAddRowAppearance As Appearance
        Public Property AllowAddNew As AllowAddNew
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowColSizing As AllowColSizing
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowRowFiltering As DefaultableBoolean
        Public Property AllowRowSummaries As AllowRowSummaries
        ''' <summary>False makes the whole grid read-only (applied when a data source is set).</summary>
        Public Property AllowUpdate As DefaultableBoolean
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property ColumnSizingArea As ColumnSizingArea
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property MergedCellStyle As MergedCellStyle
        ''' <summary>True shows row headers (applied when a data source is set).</summary>
        Public Property RowSelectors As DefaultableBoolean
        Public Property RowSizing As RowSizing
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
        Public Property SupportDataErrorInfo As SupportDataErrorInfo
    End Class

    ''' <summary>The grid shows one band, Bands(0).</summary>
    Public Class BandsCollection
        Private ReadOnly moGrid As UltraGrid
        Private moBand As UltraGridBand

        Friend Sub New(ByVal oGrid As UltraGrid)
            moGrid = oGrid
            Add(New UltraGridBand("Band 0", -1))
        End Sub

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As UltraGridBand
            Get
                ' Only index 0 is valid in this stub, which always holds a single band;
                ' Infragistics keeps a band for each level of hierarchical data, so other indexes
                ' can be valid there.
                If iIndex <> 0 Then Throw New ArgumentOutOfRangeException("iIndex")
                Return moBand
            End Get
        End Property

        ''' <summary>The band given becomes the grid's band.</summary>
        Public Sub Add(ByVal oBand As UltraGridBand)
            oBand.moGrid = moGrid
            moBand = oBand
        End Sub
    End Class

    Public Class UltraGridBand
        Friend moGrid As UltraGrid
        Private ReadOnly moColumns As ColumnsCollection
        Private ReadOnly moSortedColumns As SortedColumnsCollection

        Public Sub New(ByVal strKey As String, ByVal iParentIndex As Integer)
            ' The key and parent index describe a single band; they are not needed.
            moColumns = New ColumnsCollection(Me)
            moSortedColumns = New SortedColumnsCollection(Me)
        End Sub

        Public ReadOnly Property Header As HeaderBase = New HeaderBase()

        Public ReadOnly Property Columns As ColumnsCollection
            Get
                Return moColumns
            End Get
        End Property

        Public ReadOnly Property SortedColumns As SortedColumnsCollection
            Get
                Return moSortedColumns
            End Get
        End Property
    End Class

    Public Class ColumnsCollection
        Private ReadOnly moBand As UltraGridBand
        Friend ReadOnly mlstColumns As New List(Of UltraGridColumn)

        Friend Sub New(ByVal oBand As UltraGridBand)
            moBand = oBand
        End Sub

        ''' <summary>The column of that key, ignoring case; a key that names no column throws.</summary>
        Default Public ReadOnly Property Item(ByVal strKey As String) As UltraGridColumn
            Get
                ' Columns are found here only by key; the Infragistics collection can also be
                ' indexed by position.
                Dim oColumn As UltraGridColumn = Find(strKey)
                If oColumn Is Nothing Then Throw New ArgumentException("Key not found: " & strKey, "strKey")
                Return oColumn
            End Get
        End Property

        ''' <summary>Bound columns and added columns together.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return mlstColumns.Count
            End Get
        End Property

        ''' <summary>Adds an unbound column; each row keeps its own value for it.</summary>
        Public Function Add(ByVal strKey As String, ByVal strCaption As String) As UltraGridColumn
            If Find(strKey) IsNot Nothing Then Throw New ArgumentException("Key already exists: " & strKey, "strKey")
            Dim oColumn As New UltraGridColumn(moBand, strKey, False, GetType(Object), False)
            oColumn.Header.Caption = strCaption
            mlstColumns.Add(oColumn)
            If moBand.moGrid IsNot Nothing Then moBand.moGrid.AddViewColumn(oColumn)
            Return oColumn
        End Function

        ''' <summary>Removes the added (unbound) columns and their values.</summary>
        Public Sub ClearUnbound()
            For Each oColumn As UltraGridColumn In mlstColumns.FindAll(Function(oCol As UltraGridColumn) Not oCol.IsBound)
                mlstColumns.Remove(oColumn)
                moBand.SortedColumns.mlstSorted.RemoveAll(Function(oKey As SortedColumnsCollection.SortKey) oKey.oColumn Is oColumn)
                If moBand.moGrid IsNot Nothing Then moBand.moGrid.RemoveViewColumn(oColumn)
            Next
        End Sub

        Private Function Find(ByVal strKey As String) As UltraGridColumn
            For Each oColumn As UltraGridColumn In mlstColumns
                If String.Equals(oColumn.Key, strKey, StringComparison.OrdinalIgnoreCase) Then Return oColumn
            Next
            Return Nothing
        End Function
    End Class

    Public Class UltraGridColumn
        Private ReadOnly moBand As UltraGridBand
        Private ReadOnly msKey As String
        Private ReadOnly mbBound As Boolean
        Private ReadOnly moHeader As ColumnHeader
        Private meStyle As ColumnStyle
        Private mbHidden As Boolean
        Private mbLockedWidth As Boolean
        Private moDataType As Type
        Friend miWidth As Integer
        Friend ReadOnly mbReadOnly As Boolean
        Friend moView As DataGridViewColumn

        Friend Sub New(ByVal oBand As UltraGridBand, ByVal strKey As String, ByVal bBound As Boolean, ByVal oDataType As Type, ByVal bReadOnly As Boolean)
            moBand = oBand
            msKey = strKey
            mbBound = bBound
            moDataType = oDataType
            mbReadOnly = bReadOnly
            moHeader = New ColumnHeader(Me)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return msKey
            End Get
        End Property

        Friend ReadOnly Property IsBound As Boolean
            Get
                Return mbBound
            End Get
        End Property

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return moBand.moGrid
            End Get
        End Property

        Public ReadOnly Property Header As ColumnHeader
            Get
                Return moHeader
            End Get
        End Property

        ''' <summary>CheckBox shows the column's values as check boxes.</summary>
        Public Property Style As ColumnStyle
            Get
                Return meStyle
            End Get
            Set(ByVal value As ColumnStyle)
                If value = meStyle Then Exit Property
                meStyle = value
                If moView IsNot Nothing Then Grid.AddViewColumn(Me)
            End Set
        End Property

        ''' <summary>With Boolean an added column's cells read False until set.</summary>
        Public Property DataType As Type
            Get
                Return moDataType
            End Get
            Set(ByVal value As Type)
                moDataType = value
                If moView IsNot Nothing Then Grid.dgvView.InvalidateColumn(moView.Index)
            End Set
        End Property

        Public Property Hidden As Boolean
            Get
                Return mbHidden
            End Get
            Set(ByVal value As Boolean)
                mbHidden = value
                If moView IsNot Nothing Then moView.Visible = Not value
            End Set
        End Property

        ''' <summary>True keeps the user from changing the column's width.</summary>
        Public Property LockedWidth As Boolean
            Get
                Return mbLockedWidth
            End Get
            Set(ByVal value As Boolean)
                mbLockedWidth = value
                If moView IsNot Nothing Then moView.Resizable = If(value, DataGridViewTriState.False, DataGridViewTriState.NotSet)
            End Set
        End Property

        ''' <summary>Which rows PerformAutoResize measures: all of them with AllRowsInBand, else those on screen.</summary>
        Public Property AutoSizeMode As ColumnAutoSizeMode

        Public Sub PerformAutoResize()
            If Grid IsNot Nothing Then Grid.AutoResizeColumn(Me)
        End Sub

        ''' <summary>
        ''' Moves the view column to its visible position. Mono's DataGridView misplaces a column
        ''' given a DisplayIndex, and keeps it when the column is moved, so a new view column is
        ''' put in that place.
        ''' </summary>
        Friend Sub ApplyVisiblePosition()
            If moView Is Nothing Then Exit Sub
            Dim iTarget As Integer = Math.Min(Math.Max(moHeader.VisiblePosition, 0), Grid.dgvView.Columns.Count - 1)
            If moView.Index <> iTarget Then Grid.AddViewColumn(Me, iTarget)
        End Sub
    End Class

    Public Class HeaderBase
        Public Property Appearance As Appearance = New Appearance()
        Public Property Tag As Object
    End Class

    Public Class ColumnHeader
        Inherits HeaderBase

        Private ReadOnly moColumn As UltraGridColumn
        Private msCaption As String
        Private miVisiblePosition As Integer = -1

        Friend Sub New(ByVal oColumn As UltraGridColumn)
            moColumn = oColumn
            msCaption = oColumn.Key
        End Sub

        ''' <summary>The text shown in the column's header (the key until set).</summary>
        Public Property Caption As String
            Get
                Return msCaption
            End Get
            Set(ByVal value As String)
                msCaption = value
                If moColumn.moView IsNot Nothing Then moColumn.moView.HeaderText = value
            End Set
        End Property

        ''' <summary>Where the column shows, counted from the left (0 is first).</summary>
        Public Property VisiblePosition As Integer
            Get
                Return miVisiblePosition
            End Get
            Set(ByVal value As Integer)
                miVisiblePosition = value
                moColumn.ApplyVisiblePosition()
            End Set
        End Property
    End Class

    Public Class SortedColumnsCollection
        Friend Class SortKey
            Friend oColumn As UltraGridColumn
            Friend bDescending As Boolean
        End Class

        Private ReadOnly moBand As UltraGridBand
        Friend ReadOnly mlstSorted As New List(Of SortKey)

        Friend Sub New(ByVal oBand As UltraGridBand)
            moBand = oBand
        End Sub

        ''' <summary>Forgets the sort; the rows stay in their present order.</summary>
        Public Sub Clear()
            mlstSorted.Clear()
            If moBand.moGrid IsNot Nothing Then moBand.moGrid.SortRows()
        End Sub

        ''' <summary>Sorts the rows by oColumn after the columns already added. Grouping is not done.</summary>
        Public Sub Add(ByVal oColumn As UltraGridColumn, ByVal bDescending As Boolean, ByVal bGroupBy As Boolean)
            mlstSorted.RemoveAll(Function(oKey As SortKey) oKey.oColumn Is oColumn)
            mlstSorted.Add(New SortKey With {.oColumn = oColumn, .bDescending = bDescending})
            If moBand.moGrid IsNot Nothing Then moBand.moGrid.SortRows()
        End Sub
    End Class

    Public Class RowsCollection
        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal oGrid As UltraGrid)
            moGrid = oGrid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return moGrid.RowList.Count
            End Get
        End Property

        ''' <summary>The row at that place in the grid's present order.</summary>
        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As UltraGridRow
            Get
                Return moGrid.RowList(iIndex)
            End Get
        End Property

        Public Function GetEnumerator() As RowEnumerator
            Return New RowEnumerator(moGrid.RowList)
        End Function
    End Class

    Public Class RowEnumerator
        Private ReadOnly mlstRows As List(Of UltraGridRow)
        Private miPosition As Integer = -1

        Friend Sub New(ByVal lstRows As List(Of UltraGridRow))
            mlstRows = lstRows
        End Sub

        Public Function MoveNext() As Boolean
            miPosition += 1
            Return miPosition < mlstRows.Count
        End Function

        Public ReadOnly Property Current As UltraGridRow
            Get
                Return mlstRows(miPosition)
            End Get
        End Property
    End Class

    Public Class UltraGridRow
        Private ReadOnly moGrid As UltraGrid
        Friend ReadOnly moSource As Object
        Friend miIndex As Integer
        Private ReadOnly mdicUnbound As New Dictionary(Of UltraGridColumn, Object)

        Friend Sub New(ByVal oGrid As UltraGrid, ByVal oSource As Object)
            moGrid = oGrid
            moSource = oSource
        End Sub

        ''' <summary>The row's place in the grid's present order.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return miIndex
            End Get
        End Property

        Public ReadOnly Property Cells As CellsCollection
            Get
                Return New CellsCollection(Me, moGrid)
            End Get
        End Property

        ''' <summary>A bound column's value comes from the source row; an added column's from this row.</summary>
        Friend Function GetValue(ByVal oColumn As UltraGridColumn) As Object
            If oColumn.IsBound Then
                If TypeOf moSource Is DataRow Then Return DirectCast(moSource, DataRow)(oColumn.Key)
                Return DirectCast(moSource, UltraDataRow)(oColumn.Key)
            End If
            Dim oValue As Object = Nothing
            mdicUnbound.TryGetValue(oColumn, oValue)
            If oValue Is Nothing AndAlso (oColumn.DataType Is GetType(Boolean) OrElse oColumn.Style = ColumnStyle.CheckBox) Then Return False
            Return oValue
        End Function

        Friend Sub SetValue(ByVal oColumn As UltraGridColumn, ByVal oValue As Object)
            If oColumn.DataType Is GetType(Boolean) AndAlso oValue IsNot Nothing AndAlso Not TypeOf oValue Is DBNull Then oValue = CBool(oValue)
            If Not oColumn.IsBound Then
                mdicUnbound(oColumn) = oValue
            ElseIf TypeOf moSource Is DataRow Then
                DirectCast(moSource, DataRow)(oColumn.Key) = If(oValue, DBNull.Value)
            Else
                DirectCast(moSource, UltraDataRow)(oColumn.Key) = oValue
            End If
        End Sub
    End Class

    Public Class CellsCollection
        Private ReadOnly moRow As UltraGridRow
        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal oRow As UltraGridRow, ByVal oGrid As UltraGrid)
            moRow = oRow
            moGrid = oGrid
        End Sub

        ''' <summary>The row's cell in the column of that key (case is ignored).</summary>
        Default Public ReadOnly Property Item(ByVal strKey As String) As UltraGridCell
            Get
                Return New UltraGridCell(moRow, moGrid.DisplayLayout.Bands(0).Columns(strKey))
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Private ReadOnly moRow As UltraGridRow
        Private ReadOnly moColumn As UltraGridColumn

        Friend Sub New(ByVal oRow As UltraGridRow, ByVal oColumn As UltraGridColumn)
            moRow = oRow
            moColumn = oColumn
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return moRow
            End Get
        End Property

        Public Property Value As Object
            Get
                Return moRow.GetValue(moColumn)
            End Get
            Set(ByVal value As Object)
                Dim oGrid As UltraGrid = moColumn.Grid
                If oGrid IsNot Nothing Then oGrid.EndViewEdit()
                moRow.SetValue(moColumn, value)
                If oGrid IsNot Nothing Then oGrid.dgvView.Invalidate()
            End Set
        End Property
    End Class

    Public Class DoubleClickCellEventArgs
        Inherits EventArgs

        Private ReadOnly moCell As UltraGridCell

        Friend Sub New(ByVal oCell As UltraGridCell)
            moCell = oCell
        End Sub

        Public ReadOnly Property Cell As UltraGridCell
            Get
                Return moCell
            End Get
        End Property
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits EventArgs

        Private ReadOnly moRow As UltraGridRow

        Friend Sub New(ByVal oRow As UltraGridRow)
            moRow = oRow
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return moRow
            End Get
        End Property
    End Class

End Namespace

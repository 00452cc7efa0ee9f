' Stand-in for the Infragistics data source (UltraDataSource), written for BulkPWEdit: a list of rows whose values are read and written by column key.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinDataSource

    ''' <summary>
    ''' Rows of named values that a grid can show. A grid bound to it follows its changes: clearing
    ''' the rows empties the grid, and new rows and values show at once.
    ''' </summary>
    Public Class UltraDataSource
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly moBand As New UltraDataBand()
        Private ReadOnly moRows As UltraDataRowsCollection

        ''' <summary>Raised when rows are added or cleared (bRowsChanged True) or a value is set.</summary>
        Friend Event Changed(ByVal bRowsChanged As Boolean)

        Public Sub New(ByVal container As IContainer)
            moRows = New UltraDataRowsCollection(Me)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property AllowAdd As Boolean = True
        Public Property AllowDelete As Boolean = True

        Public ReadOnly Property Band As UltraDataBand
            Get
                Return moBand
            End Get
        End Property

        Public ReadOnly Property Rows As UltraDataRowsCollection
            Get
                Return moRows
            End Get
        End Property

        Friend Sub OnChanged(ByVal bRowsChanged As Boolean)
            RaiseEvent Changed(bRowsChanged)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraDataBand
        Public Property AllowAdd As DefaultableBoolean
        Public Property AllowDelete As DefaultableBoolean
        Public ReadOnly Property Columns As UltraDataColumnsCollection = New UltraDataColumnsCollection()
    End Class

    Public Class UltraDataColumn
        Private ReadOnly msKey As String

        Public Sub New(ByVal strKey As String)
            msKey = strKey
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return msKey
            End Get
        End Property

        ''' <summary>True keeps the user from editing this column in a grid.</summary>
        Public Property [ReadOnly] As DefaultableBoolean
    End Class

    Public Class UltraDataColumnsCollection
        Friend ReadOnly mlstColumns As New List(Of UltraDataColumn)

        Public Sub AddRange(ByVal oColumns() As Object)
            For Each oColumn As Object In oColumns
                mlstColumns.Add(DirectCast(oColumn, UltraDataColumn))
            Next
        End Sub

        ''' <summary>Finds a column by key, ignoring case; Nothing when there is none.</summary>
        Friend Function Find(ByVal strKey As String) As UltraDataColumn
            For Each oColumn As UltraDataColumn In mlstColumns
                If String.Equals(oColumn.Key, strKey, StringComparison.OrdinalIgnoreCase) Then Return oColumn
            Next
            Return Nothing
        End Function
    End Class

    Public Class UltraDataRowsCollection
        Private ReadOnly moSource As UltraDataSource
        Private ReadOnly mlstRows As New List(Of UltraDataRow)

        Friend Sub New(ByVal oSource As UltraDataSource)
            moSource = oSource
        End Sub

        Public Function Add() As UltraDataRow
            Dim oRow As New UltraDataRow(moSource)
            mlstRows.Add(oRow)
            moSource.OnChanged(True)
            Return oRow
        End Function

        Public Sub Clear()
            mlstRows.Clear()
            moSource.OnChanged(True)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mlstRows.Count
            End Get
        End Property

        Public Function GetEnumerator() As List(Of UltraDataRow).Enumerator
            Return mlstRows.GetEnumerator()
        End Function
    End Class

    Public Class UltraDataRow
        Private ReadOnly moSource As UltraDataSource
        Private ReadOnly mdicValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal oSource As UltraDataSource)
            moSource = oSource
        End Sub

        ''' <summary>
        ''' The value in the column of that key (case is ignored). A value never set reads as
        ''' DBNull; a key that names no column throws.
        ''' </summary>
        Default Public Property Item(ByVal strKey As String) As Object
            Get
                Dim oColumn As UltraDataColumn = FindColumn(strKey)
                Dim oValue As Object = Nothing
                If mdicValues.TryGetValue(oColumn.Key, oValue) Then Return oValue
                Return DBNull.Value
            End Get
            Set(ByVal value As Object)
                Dim oColumn As UltraDataColumn = FindColumn(strKey)
                mdicValues(oColumn.Key) = value
                moSource.OnChanged(False)
            End Set
        End Property

        Private Function FindColumn(ByVal strKey As String) As UltraDataColumn
            Dim oColumn As UltraDataColumn = moSource.Band.Columns.Find(strKey)
            If oColumn Is Nothing Then Throw New ArgumentException("Key not found: " & strKey, "strKey")
            Return oColumn
        End Function
    End Class

End Namespace

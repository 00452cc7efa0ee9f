'Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider (the local settings .mdb file), for builds
'off Windows, where Mono's OleDb classes are not implemented. The file named by "Data Source" is kept as an
'SQLite database through Mono.Data.Sqlite. Only the members the program calls are here.
'Jet's ways are kept: "?" parameters bind by position, "SELECT TOP n" becomes "LIMIT n", Yes/No values are
'stored as -1/0 and date columns hold sortable text (yyyy-MM-dd HH:mm:ss) that reads back as a Date.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private strConnectionString As String = ""
        Friend oSqlite As SqliteConnection

        Public Property ConnectionString As String
            Get
                Return strConnectionString
            End Get
            Set(ByVal value As String)
                strConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                If oSqlite Is Nothing Then Return ConnectionState.Closed
                Return oSqlite.State
            End Get
        End Property

        Public Sub Open()
            Dim strDataSource As String = ""
            'The OLE DB string is "Provider=...;Data Source=<file>": only the file is used
            For Each strPart As String In strConnectionString.Split(";"c)
                Dim iEquals As Integer = strPart.IndexOf("="c)
                If iEquals > 0 AndAlso strPart.Substring(0, iEquals).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    strDataSource = strPart.Substring(iEquals + 1).Trim
                End If
            Next
            strDataSource = strDataSource.Replace("\"c, IO.Path.DirectorySeparatorChar)
            'Jet will not open a file that is not there, so neither does this
            Dim oBuilder As New SqliteConnectionStringBuilder
            oBuilder.DataSource = strDataSource
            oBuilder.FailIfMissing = True
            oSqlite = New SqliteConnection(oBuilder.ConnectionString)
            oSqlite.Open()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend lstValues As New List(Of Object)

        'OLE DB binds "?" markers by position: the name is not used
        Public Sub AddWithValue(ByVal strParameterName As String, ByVal oValue As Object)
            lstValues.Add(oValue)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property Connection As OleDbConnection
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New OleDbParameterCollection
        Private oSqliteCommand As SqliteCommand

        Public Function ExecuteNonQuery() As Integer
            Return oMakeSqliteCommand().ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(oMakeSqliteCommand().ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If oSqliteCommand IsNot Nothing Then oSqliteCommand.Dispose()
            oSqliteCommand = Nothing
        End Sub

        'Turns the Access SQL and the positional values into an SQLite command
        Private Function oMakeSqliteCommand() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("ExecuteReader/ExecuteNonQuery needs an open connection.")
            End If
            Dim strSql As String = CommandText
            Dim oTop As Match = Regex.Match(strSql, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If oTop.Success Then
                strSql = "SELECT " & oTop.Groups(2).Value & " LIMIT " & oTop.Groups(1).Value
            End If
            Dim lstColumns As List(Of String) = lstColumnsOfMarkers(strSql)
            Dim dictTypes As Dictionary(Of String, String) = dictColumnTypes(strSql)
            Dispose()
            oSqliteCommand = New SqliteCommand(strSql, Connection.oSqlite)
            For iCount As Integer = 0 To Parameters.lstValues.Count - 1
                Dim oValue As Object = Parameters.lstValues(iCount)
                Dim strType As String = ""
                If iCount < lstColumns.Count AndAlso dictTypes.ContainsKey(lstColumns(iCount)) Then
                    strType = dictTypes(lstColumns(iCount))
                End If
                If TypeOf oValue Is Boolean Then
                    'Jet keeps Yes as -1 (the program filters on CInt(True))
                    oValue = CInt(oValue)
                ElseIf strType.Contains("DATE") AndAlso (TypeOf oValue Is String OrElse TypeOf oValue Is Date) Then
                    oValue = CDate(oValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                End If
                'An unnamed parameter binds to the next "?"
                Dim oParameter As New SqliteParameter
                oParameter.Value = oValue
                oSqliteCommand.Parameters.Add(oParameter)
            Next
            Return oSqliteCommand
        End Function

        'The column each "?" is assigned or compared to: by position in INSERT INTO t (cols) VALUES (...),
        'otherwise the name written before "=", "<", ">" (an empty name when there is none)
        Private Shared Function lstColumnsOfMarkers(ByVal strSql As String) As List(Of String)
            Dim lstColumns As New List(Of String)
            Dim oInsert As Match = Regex.Match(strSql, "INSERT\s+INTO\s+\w+\s*\(([^)]*)\)\s*VALUES\s*\(([^)]*)\)", RegexOptions.IgnoreCase)
            If oInsert.Success Then
                Dim strNames() As String = oInsert.Groups(1).Value.Split(","c)
                Dim strValues() As String = oInsert.Groups(2).Value.Split(","c)
                For iCount As Integer = 0 To strValues.Length - 1
                    If strValues(iCount).Trim = "?" AndAlso iCount < strNames.Length Then lstColumns.Add(strNames(iCount).Trim.ToUpperInvariant)
                Next
                Return lstColumns
            End If
            For Each oMarker As Match In Regex.Matches(strSql, "\?")
                Dim oName As Match = Regex.Match(strSql.Substring(0, oMarker.Index), "(\w+)\s*(=|<>|<=|>=|<|>)\s*$")
                lstColumns.Add(If(oName.Success, oName.Groups(1).Value.ToUpperInvariant, ""))
            Next
            Return lstColumns
        End Function

        'Declared types (upper case) of the columns of the table the statement works on
        Private Function dictColumnTypes(ByVal strSql As String) As Dictionary(Of String, String)
            Dim dictTypes As New Dictionary(Of String, String)
            If Parameters.lstValues.Count = 0 Then Return dictTypes
            Dim oTable As Match = Regex.Match(strSql, "\b(?:INTO|UPDATE|FROM)\s+(\w+)", RegexOptions.IgnoreCase)
            If Not oTable.Success Then Return dictTypes
            Using oInfo As New SqliteCommand("PRAGMA table_info(""" & oTable.Groups(1).Value & """)", Connection.oSqlite)
                Using rdrInfo As SqliteDataReader = oInfo.ExecuteReader()
                    While rdrInfo.Read()
                        dictTypes(rdrInfo("name").ToString.ToUpperInvariant) = rdrInfo("type").ToString.ToUpperInvariant
                    End While
                End Using
            End Using
            Return dictTypes
        End Function
    End Class

    Public Class OleDbDataReader
        Private rdrSqlite As SqliteDataReader

        Friend Sub New(ByVal rdrFrom As SqliteDataReader)
            rdrSqlite = rdrFrom
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return rdrSqlite.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return rdrSqlite.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Object
            Get
                Return rdrSqlite.GetValue(iIndex)
            End Get
        End Property

        'Column names are matched without regard to case, as Jet does
        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                For iCount As Integer = 0 To rdrSqlite.FieldCount - 1
                    If rdrSqlite.GetName(iCount).Equals(strName, StringComparison.OrdinalIgnoreCase) Then Return rdrSqlite.GetValue(iCount)
                Next
                Throw New IndexOutOfRangeException(strName)
            End Get
        End Property

        Public Function GetSchemaTable() As DataTable
            Return rdrSqlite.GetSchemaTable()
        End Function

        Public Sub Close()
            rdrSqlite.Close()
        End Sub

        Public Sub Dispose()
            rdrSqlite.Dispose()
        End Sub
    End Class

End Namespace

' Stand-in for the OLE DB provider and the Access engine (System.Data.OleDb), which Mono does not
' implement. The connection's Data Source is a text table: a tab-separated UTF-8 file named for
' its table, whose first line names the columns. OleDbCommand runs the program's statements on it,
' "SELECT * FROM t [WHERE c = v]" and "UPDATE t SET c = v, ... [WHERE c = v]", where each v is a
' '...' literal or a ? parameter, taken in order from Parameters. An empty cell reads as DBNull.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private mState As ConnectionState = ConnectionState.Closed

        Public Property ConnectionString As String

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return mState
            End Get
        End Property

        Friend ReadOnly Property DataSource As String
            Get
                Return Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
            End Get
        End Property

        Public Sub Open()
            ' Opening only checks that the file exists and throws DataException when it does not.
            ' The real connection starts the provider and throws OleDbException.
            If Not File.Exists(DataSource) Then Throw New DataException("找不到数据库文件 " & DataSource)
            mState = ConnectionState.Open
        End Sub

        Public Sub Close()
            mState = ConnectionState.Closed
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' The name is discarded and nothing is returned, unlike the real method, which keeps the
        ''' name on the OleDbParameter it returns.
        ''' </summary>
        Public Sub AddWithValue(parameterName As String, value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly sql As String
        Private ReadOnly conn As OleDbConnection
        ''' <summary>
        ''' This counter is never reset, so running the same command a second time runs out of
        ''' parameters. The real command rebinds the same parameters on every run.
        ''' </summary>
        Private nextParameter As Integer

        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            sql = cmdText
            conn = connection
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Dim m As Match = Regex.Match(sql, "^\s*SELECT\s+\*\s+FROM\s+\[?(\w+)\]?\s*(?:WHERE\s+(.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New DataException("不支持的语句: " & sql)
            Dim lines As List(Of String()) = ReadTable(m.Groups(1).Value)
            Return New OleDbDataReader(Filter(lines, m.Groups(2).Value))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim m As Match = Regex.Match(sql, "^\s*UPDATE\s+\[?(\w+)\]?\s+SET\s+(.+?)(?:\s+WHERE\s+(.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New DataException("不支持的语句: " & sql)
            Dim lines As List(Of String()) = ReadTable(m.Groups(1).Value)
            Dim columns As New List(Of Integer)
            Dim values As New List(Of String)
            For Each assignment As String In m.Groups(2).Value.Split(","c)
                Dim pair As String() = assignment.Split("="c)
                columns.Add(ColumnIndex(lines, pair(0)))
                values.Add(ValueOf(pair(1)))
            Next
            Dim rows As List(Of String()) = Filter(lines, m.Groups(3).Value)
            For Each row As String() In rows
                For j As Integer = 0 To columns.Count - 1
                    row(columns(j)) = values(j)
                Next
            Next
            Dim text As New List(Of String)
            For Each line As String() In lines
                text.Add(String.Join(vbTab, line))
            Next
            File.WriteAllLines(conn.DataSource, text, New UTF8Encoding(False))
            Return rows.Count
        End Function

        ' The table is the connection's file; its name must be the one the statement names.
        Private Function ReadTable(table As String) As List(Of String())
            If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Throw New InvalidOperationException("连接未打开")
            Dim name As String = conn.DataSource.Substring(conn.DataSource.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
            If String.Compare(name.Split("."c)(0), table, True) <> 0 Then Throw New DataException("找不到表 " & table)
            Dim lines As New List(Of String())
            For Each line As String In File.ReadAllLines(conn.DataSource, Encoding.UTF8)
                If line <> "" Then lines.Add(line.Split(ControlChars.Tab))
            Next
            Return lines
        End Function

        Private Shared Function ColumnIndex(lines As List(Of String()), column As String) As Integer
            Dim i As Integer = Array.FindIndex(lines(0), Function(c) String.Compare(c, column.Trim(" "c, "["c, "]"c), True) = 0)
            If i < 0 Then Throw New DataException("找不到列 " & column)
            Return i
        End Function

        ' A '...' literal, or the next parameter for ?.
        Private Function ValueOf(token As String) As String
            token = token.Trim()
            If token = "?" Then
                If nextParameter >= Parameters.Values.Count Then Throw New DataException("参数不足")
                nextParameter += 1
                Return Convert.ToString(Parameters.Values(nextParameter - 1))
            End If
            If token.Length < 2 OrElse Not token.StartsWith("'") OrElse Not token.EndsWith("'") Then Throw New DataException("不支持的值: " & token)
            Return token.Substring(1, token.Length - 2)
        End Function

        ' Keeps the rows that meet "c = v", parenthesised or not; all rows when there is no WHERE.
        Private Function Filter(lines As List(Of String()), condition As String) As List(Of String())
            Dim rows As List(Of String()) = lines.GetRange(1, lines.Count - 1)
            condition = condition.Trim().TrimStart("("c).TrimEnd(")"c)
            If condition = "" Then Return rows
            Dim pair As String() = condition.Split("="c)
            If pair.Length <> 2 Then Throw New DataException("不支持的条件: " & condition)
            Dim column As Integer = ColumnIndex(lines, pair(0))
            Dim value As String = ValueOf(pair(1))
            Return rows.FindAll(Function(row) row(column) = value)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly rows As List(Of String())
        Private current As Integer = -1

        Friend Sub New(rows As List(Of String()))
            Me.rows = rows
        End Sub

        Public Function Read() As Boolean
            current += 1
            Return current < rows.Count
        End Function

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                ' Before the first Read or after the last one, this fails on the list index, where
                ' the real reader throws InvalidOperationException.
                Dim value As String = rows(current)(ordinal)
                If value = "" Then Return DBNull.Value
                Return value
            End Get
        End Property

        ''' <summary>
        ''' Close does nothing here, so the reader can still be read afterwards. The real reader
        ''' closes, and any later read throws.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

End Namespace

' Stand-in for the members of System.Data.OleDb that Latina calls, with the Jet 4.0 provider behind
' them: Mono's OleDb has no Jet (it throws at Open, and the connection's finalizer then ends the
' process). It opens the file that the connection string's "data source" names, a plain text
' table: the table's name on the first line, then tab-separated column names, then one row a
' line. It answers one form of SQL, "select COLUMN from TABLE where COLUMN=?", and reports any
' other statement, table or column as an error, as a database would.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class OleDbConnection
    Private ReadOnly Source As String
    Friend Table As String
    Friend Columns As List(Of String)
    Friend Rows As List(Of String())
    Private Shared ReadOnly Loaded As New Dictionary(Of String, Object())

    Public Sub New(ByVal ConnectionString As String)
        Dim m As Match = Regex.Match(ConnectionString, "data source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
        Source = m.Groups(1).Value.Trim()
    End Sub

    Public Sub Open()
        SyncLock Loaded
            If Not Loaded.ContainsKey(Source) Then
                Dim Lines() As String = File.ReadAllLines(Source)
                Dim Data As New List(Of String())
                For i As Integer = 2 To Lines.Length - 1
                    If Lines(i) <> "" Then Data.Add(Lines(i).Split(ControlChars.Tab))
                Next
                Loaded(Source) = {Lines(0).Trim(), New List(Of String)(Lines(1).Split(ControlChars.Tab)), Data}
            End If
            Table = Loaded(Source)(0)
            Columns = Loaded(Source)(1)
            Rows = Loaded(Source)(2)
        End SyncLock
    End Sub

    ''' <summary>The table stays loaded for the next connection to the same file.</summary>
    Public Sub Close()
    End Sub
End Class

Public Class OleDbParameterCollection
    Friend ReadOnly Values As New List(Of Object)
    Public Sub AddWithValue(ByVal Name As String, ByVal Value As Object)
        Values.Add(Value)
    End Sub
End Class

Public Class OleDbCommand
    Private ReadOnly Sql As String
    Private ReadOnly Connection As OleDbConnection
    Public ReadOnly Property Parameters As New OleDbParameterCollection

    Public Sub New(ByVal Sql As String, ByVal Connection As OleDbConnection)
        Me.Sql = Sql
        Me.Connection = Connection
    End Sub

    Public Function ExecuteReader() As OleDbDataReader
        Dim m As Match = Regex.Match(Sql, "^\s*select\s+(\w+)\s+from\s+(\w+)\s+where\s+(\w+)\s*=\s*\?\s*$", RegexOptions.IgnoreCase)
        If Not m.Success Then Throw New InvalidOperationException("Syntax error in query: " & Sql)
        If Connection.Rows Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
        If String.Compare(m.Groups(2).Value, Connection.Table, True) <> 0 Then Throw New InvalidOperationException("No table " & m.Groups(2).Value)
        Dim Picked As Integer = Connection.Columns.FindIndex(Function(c) String.Compare(c, m.Groups(1).Value, True) = 0)
        Dim Filter As Integer = Connection.Columns.FindIndex(Function(c) String.Compare(c, m.Groups(3).Value, True) = 0)
        If Picked < 0 OrElse Filter < 0 Then Throw New InvalidOperationException("No such column in " & Connection.Table)
        If Parameters.Values.Count <> 1 Then Throw New InvalidOperationException("One parameter is needed for ?")
        Dim Key As String = CStr(Parameters.Values(0))
        Return New OleDbDataReader(Connection.Rows.FindAll(Function(r) r(Filter) = Key).ConvertAll(Function(r) CObj(r(Picked))))
    End Function
End Class

Public Class OleDbDataReader
    Private ReadOnly Found As List(Of Object)
    Private At As Integer = -1

    Friend Sub New(ByVal Found As List(Of Object))
        Me.Found = Found
    End Sub

    Public Function Read() As Boolean
        At += 1
        Return At < Found.Count
    End Function

    Public Sub Close()
    End Sub

    Default Public ReadOnly Property Item(ByVal Column As Integer) As Object
        Get
            If Column <> 0 Then Throw New IndexOutOfRangeException("Only one column was selected.")
            Return Found(At)
        End Get
    End Property
End Class

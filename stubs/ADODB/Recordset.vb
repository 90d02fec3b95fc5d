' Stand-in for ADO's Recordset (COM, not to be had here), over SQLite. A SELECT is read whole, as
' through a static cursor. Opened with a lock other than adLockReadOnly, a "select * from <table>"
' also reads each row's rowid, so that AddNew, Fields().Value and Update write to that table.
Public Class Recordset
    Private Names As New List(Of String)
    Private Rows As New List(Of Object())
    Private RowIds As New List(Of Long)
    Private Edited As New Dictionary(Of Integer, Object)
    Private Conn As Connection
    Private Table As String
    Private Pos As Integer
    Private IsOpen As Boolean

    Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, ByVal CursorType As Integer, ByVal LockType As Integer)
        If IsOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
        Table = Nothing
        If LockType <> LockTypeEnum.adLockReadOnly Then
            Dim M As Match = Regex.Match(Source, "^\s*select\s+\*\s+from\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)
            If M.Success Then
                Table = M.Groups(1).Value
                Source = "select rowid, " & Source.TrimStart().Substring(7)
            End If
        End If
        Load(ActiveConnection, ActiveConnection.CreateCommand(Source))
    End Sub

    Friend Sub Load(ByVal ActiveConnection As Connection, ByVal Cmd As SqliteCommand)
        If IsOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
        Conn = ActiveConnection
        Names.Clear() : Rows.Clear() : RowIds.Clear() : Edited.Clear()
        Pos = 0
        ' A statement that returns no rows runs and leaves the Recordset closed.
        Using Owned As SqliteCommand = Cmd, Reader As SqliteDataReader = Cmd.ExecuteReader()
            If Reader.FieldCount = 0 Then Return
            Dim First As Integer = If(Table Is Nothing, 0, 1)
            For i As Integer = First To Reader.FieldCount - 1
                Names.Add(Reader.GetName(i))
            Next
            While Reader.Read()
                Dim Row(Reader.FieldCount - 1) As Object
                Reader.GetValues(Row)
                ' Mono.Data.Sqlite gives a REAL column as a Single; ADO gives a double with its full value.
                For i As Integer = 0 To Row.Length - 1
                    If TypeOf Row(i) Is Single Then Row(i) = Reader.GetDouble(i)
                Next
                If Table IsNot Nothing Then RowIds.Add(CLng(Row(0)))
                Rows.Add(Row.Skip(First).ToArray())
            End While
        End Using
        IsOpen = True
    End Sub

    Public Sub Close()
        If Not IsOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        IsOpen = False
    End Sub

    Public ReadOnly Property State As Integer
        Get
            Return If(IsOpen, adStateOpen, 0)
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            ' This stub still answers EOF after Close, unlike ADO, which raises an error when a
            ' closed Recordset is read.
            Return Pos >= Rows.Count
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return Rows.Count
        End Get
    End Property

    ''' <summary>Counts from 1; -3 (adPosEOF) past the end.</summary>
    Public ReadOnly Property AbsolutePosition As Integer
        Get
            Return If(EOF, -3, Pos + 1)
        End Get
    End Property

    Public ReadOnly Property Fields As Fields
        Get
            Return New Fields(Me)
        End Get
    End Property

    Public Sub MoveNext()
        If Edited.Count > 0 Then Update()
        ' At EOF this stub just moves further past the end, unlike ADO, whose MoveNext raises an
        ' error when EOF is already true.
        Pos += 1
    End Sub

    Public Sub AddNew()
        If Edited.Count > 0 Then Update()
        ' This stub adds the blank row even on a read-only Recordset, unlike ADO, whose AddNew
        ' raises an error there; here the error comes only once SetValue is reached.
        Rows.Add(Enumerable.Repeat(Of Object)(DBNull.Value, Names.Count).ToArray())
        RowIds.Add(0)
        Pos = Rows.Count - 1
    End Sub

    ''' <summary>Writes the current row's changed fields: an insert after AddNew, else an update.</summary>
    Public Sub Update()
        Dim Columns As New List(Of String)
        For Each Index As Integer In Edited.Keys
            Columns.Add("[" & Names(Index) & "]")
        Next
        Dim Sql As String
        If RowIds(Pos) = 0 Then
            Sql = "insert into [" & Table & "] (" & String.Join(",", Columns) & ") values (" & String.Join(",", Columns.Select(Function(C, i) "@p" & i)) & ")"
        Else
            Sql = "update [" & Table & "] set " & String.Join(",", Columns.Select(Function(C, i) C & "=@p" & i)) & " where rowid=" & RowIds(Pos)
        End If
        Using Cmd As SqliteCommand = Conn.CreateCommand(Sql)
            Dim n As Integer = 0
            For Each Value As Object In Edited.Values
                Cmd.Parameters.AddWithValue("@p" & n, Value)
                n += 1
            Next
            Cmd.ExecuteNonQuery()
            If RowIds(Pos) = 0 Then
                Cmd.CommandText = "select last_insert_rowid()"
                RowIds(Pos) = CLng(Cmd.ExecuteScalar())
            End If
        End Using
        Edited.Clear()
    End Sub

    Friend Function Ordinal(ByVal Index As Object) As Integer
        Dim i As Integer = If(TypeOf Index Is String, Names.FindIndex(Function(N) String.Equals(N, Index, StringComparison.OrdinalIgnoreCase)), CInt(Index))
        If i < 0 OrElse i >= Names.Count Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
        Return i
    End Function

    Friend Function CurrentRow() As Object()
        If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        Return Rows(Pos)
    End Function

    Friend Sub SetValue(ByVal i As Integer, ByVal Value As Object)
        If Table Is Nothing Then Throw New NotSupportedException("Current Recordset does not support updating.")
        CurrentRow()(i) = Value
        Edited(i) = Value
    End Sub
End Class

Public Class Fields
    Private ReadOnly Owner As Recordset

    Friend Sub New(ByVal Owner As Recordset)
        Me.Owner = Owner
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return New Field(Owner, Owner.Ordinal(Index))
        End Get
    End Property
End Class

Public Class Field
    Private ReadOnly Owner As Recordset
    Private ReadOnly Index As Integer

    Friend Sub New(ByVal Owner As Recordset, ByVal Index As Integer)
        Me.Owner = Owner
        Me.Index = Index
    End Sub

    Public Property Value As Object
        Get
            Return Owner.CurrentRow()(Index)
        End Get
        Set(ByVal Value As Object)
            Owner.SetValue(Index, Value)
        End Set
    End Property
End Class

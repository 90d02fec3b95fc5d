' Stand-in for ADO's Connection and its OLE DB providers (COM, not to be had here), handing on to
' SQLite through Mono.Data.Sqlite.
'   Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<path>: the SQLite file at that path.
'   Provider=SQLOLEDB.1;Initial Catalog=<catalog>;Data Source=<folder>: the stand-in server is a
'   folder, each catalog the file <catalog>.db in it, with UFSystem.db attached as UFSystem.
' A missing file is made from the .sql script of the same name beside it. The program's SQL, in
' Jet's and T-SQL's dialect, is translated where SQLite lacks it.
Public Class Connection
    Public Property ConnectionString As String = ""
    Friend Native As SqliteConnection
    Private Trans As SqliteTransaction

    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If Native IsNot Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
        If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
        Dim Keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Pair As String In Me.ConnectionString.Split(";"c)
            If Pair.Contains("=") Then Keys(Pair.Substring(0, Pair.IndexOf("=")).Trim()) = Pair.Substring(Pair.IndexOf("=") + 1).Trim()
        Next
        Dim Provider As String = If(Keys.ContainsKey("Provider"), Keys("Provider"), "")
        Dim Source As String = If(Keys.ContainsKey("Data Source"), Keys("Data Source"), "").Replace("\", "/")
        If Provider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) Then
            Native = OpenFile(Source)
        ElseIf Provider.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) Then
            Dim Catalog As String = If(Keys.ContainsKey("Initial Catalog"), Keys("Initial Catalog"), "")
            Native = OpenFile(Path.Combine(Source, Catalog & ".db"))
            If Not Catalog.Equals("UFSystem", StringComparison.OrdinalIgnoreCase) Then
                OpenFile(Path.Combine(Source, "UFSystem.db")).Dispose()
                Using Cmd As New SqliteCommand("attach database @file as UFSystem", Native)
                    Cmd.Parameters.AddWithValue("@file", Path.Combine(Source, "UFSystem.db"))
                    Cmd.ExecuteNonQuery()
                End Using
            End If
        Else
            Throw New ArgumentException("Provider cannot be found. It may not be properly installed.")
        End If
    End Sub

    Private Shared Function OpenFile(ByVal FileName As String) As SqliteConnection
        Dim Script As String = Path.ChangeExtension(FileName, ".sql")
        Dim IsNew As Boolean = Not File.Exists(FileName)
        If IsNew AndAlso Not File.Exists(Script) Then Throw New FileNotFoundException("Cannot open database """ & Path.GetFileNameWithoutExtension(FileName) & """.", FileName)
        Dim Native As New SqliteConnection("Data Source=" & FileName)
        Native.Open()
        If IsNew Then
            Using Cmd As New SqliteCommand(File.ReadAllText(Script), Native)
                Cmd.ExecuteNonQuery()
            End Using
        End If
        Return Native
    End Function

    Public Sub Close()
        If Native Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        Native.Dispose()
        Native = Nothing
        Trans = Nothing
    End Sub

    Public ReadOnly Property State As Integer
        Get
            Return If(Native Is Nothing, 0, adStateOpen)
        End Get
    End Property

    Public Function Execute(ByVal CommandText As String) As Recordset
        Dim Result As New Recordset
        Result.Open(CommandText, Me, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
        Return Result
    End Function

    Public Sub BeginTrans()
        Trans = Native.BeginTransaction()
    End Sub

    Public Sub CommitTrans()
        Trans.Commit()
        Trans = Nothing
    End Sub

    Friend Function CreateCommand(ByVal Sql As String) As SqliteCommand
        If Native Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        Return New SqliteCommand(Translate(Sql), Native)
    End Function

    ''' <summary>
    ''' Turns what SQLite lacks into its own terms, outside quoted literals: T-SQL's iyear probe on
    ''' syscolumns, [catalog].[dbo].[table], isnull(a, b), DAY(d) and a number run into the next
    ''' word ("2015order"); Jet's a mod b and left(x, n); and + joining strings (every + in the
    ''' program's SQL joins strings).
    ''' </summary>
    Friend Shared Function Translate(ByVal Sql As String) As String
        Sql = Regex.Replace(Sql, "select\s+count\(1\)\s+from\s+syscolumns\s+where\s+\[name\]\s*=\s*'(\w+)'\s+and\s+\[id\]\s*=\s*object_id\('\[?(\w+)\]?'\)",
                            "select count(1) from pragma_table_info('$2') where name='$1' collate nocase", RegexOptions.IgnoreCase)
        Dim Parts() As String = Sql.Split("'"c)
        For i As Integer = 0 To Parts.Length - 1 Step 2
            Dim P As String = Regex.Replace(Parts(i), "\.\[dbo\]\.", ".", RegexOptions.IgnoreCase)
            P = Regex.Replace(P, "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
            P = Regex.Replace(P, "\bleft\s*\(([^,()]+),", "substr($1,1,", RegexOptions.IgnoreCase)
            P = Regex.Replace(P, "\bmod\b", "%", RegexOptions.IgnoreCase)
            P = P.Replace("+", "||")
            P = Regex.Replace(P, "(?<![\w.])(\d+)(?=[A-Za-z])", "$1 ")
            Parts(i) = Regex.Replace(P, "\bday\s*\(([^()]+)\)", "cast(strftime('%d',$1) as integer)", RegexOptions.IgnoreCase)
        Next
        Return String.Join("'", Parts)
    End Function
End Class

''' <summary>
''' Reads and writes one key of an INI file such as Load.ini (UTF-8), keeping its other sections
''' and keys.
''' </summary>
Public Class ini

    ''' <summary>The key's value in that section, or the default where the file, section or key is missing.</summary>
    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        If Not IO.File.Exists(FileName) Then Return lpDefault
        Dim InSection As Boolean = False
        For Each Line As String In IO.File.ReadAllLines(FileName)
            Dim T As String = Line.Trim()
            If T.StartsWith("[") AndAlso T.EndsWith("]") Then
                InSection = String.Equals(T.Trim("["c, "]"c).Trim(), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf InSection AndAlso T.IndexOf("=") > 0 AndAlso String.Equals(T.Substring(0, T.IndexOf("=")).Trim(), AppName, StringComparison.OrdinalIgnoreCase) Then
                Return T.Substring(T.IndexOf("=") + 1).Trim()
            End If
        Next
        Return lpDefault
    End Function

    ''' <summary>Sets the key in that section, adding the section or the key where missing.</summary>
    Public Sub WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpString As String, ByVal FileName As String)
        Dim Lines As New List(Of String)
        If IO.File.Exists(FileName) Then Lines.AddRange(IO.File.ReadAllLines(FileName))
        Dim SectionAt As Integer = -1
        Dim InsertAt As Integer = Lines.Count
        For i As Integer = 0 To Lines.Count - 1
            Dim T As String = Lines(i).Trim()
            If T.StartsWith("[") AndAlso T.EndsWith("]") Then
                If SectionAt >= 0 Then Exit For
                If String.Equals(T.Trim("["c, "]"c).Trim(), Section, StringComparison.OrdinalIgnoreCase) Then SectionAt = i
            ElseIf SectionAt >= 0 AndAlso T.IndexOf("=") > 0 AndAlso String.Equals(T.Substring(0, T.IndexOf("=")).Trim(), AppName, StringComparison.OrdinalIgnoreCase) Then
                Lines(i) = AppName & "=" & lpString
                IO.File.WriteAllLines(FileName, Lines)
                Return
            End If
            If SectionAt >= 0 AndAlso T <> "" Then InsertAt = i + 1
        Next
        If SectionAt < 0 Then
            Lines.Add("[" & Section & "]")
            InsertAt = Lines.Count
        End If
        Lines.Insert(InsertAt, AppName & "=" & lpString)
        IO.File.WriteAllLines(FileName, Lines)
    End Sub
End Class

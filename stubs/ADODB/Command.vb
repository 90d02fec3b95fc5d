' Stand-in for ADO's Command and Parameter (COM, not to be had here): a text command whose ?
' placeholders take the appended parameters in order.
Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String = ""
    Public Property CommandType As Integer = adCmdText
    Public ReadOnly Property Parameters As New Parameters

    Public Function CreateParameter(ByVal Name As String, ByVal Type As Integer, ByVal Direction As Integer, ByVal Size As Integer, ByVal Value As Object) As Parameter
        Return New Parameter With {.Value = Value}
    End Function

    Public Function Execute() As Recordset
        Dim Cmd As SqliteCommand = ActiveConnection.CreateCommand(CommandText)
        For Each P As Parameter In Parameters
            Cmd.Parameters.Add(New SqliteParameter With {.Value = P.Value})
        Next
        Dim Result As New Recordset
        Result.Load(ActiveConnection, Cmd)
        Return Result
    End Function
End Class

Public Class Parameters
    Inherits List(Of Parameter)

    Public Sub Append(ByVal Item As Parameter)
        Add(Item)
    End Sub
End Class

Public Class Parameter
    Public Property Value As Object
End Class

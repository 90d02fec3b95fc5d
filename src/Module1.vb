' Holds program-wide state shared across forms: unit and year values, ADO connections and
' recordsets, and print page settings. Form2 reads Pdwbm and Pkjnd, opens RecB on DBA and writes
' pKeMuYeHao.
Imports ADODB
Module Module1

    Public Pdwmc As String
    Public Pdwbm As String
    Public Pkjnd As Integer
    Public DB As New ADODB.Connection
    Public DBA As New ADODB.Connection
    Public Rec As New ADODB.Recordset
    Public RecA As New ADODB.Recordset
    Public RecB As New ADODB.Recordset
    Public R As New ADODB.Recordset
    Public DB_ConnectionString As String
    Public pYeHao As Integer
    Public pYeHaoFrom As Integer  '打印起始页码
    Public pYeHaoTo As Integer    '打印终止页码
    Public pYe() As String

    ''' <summary>
    ''' Page list chosen in Form2, such as "1-6,9"; it is empty after Cancel.
    ''' </summary>
    Public pKeMuYeHao As String
    Public Y As Boolean

    Public pKeMuMingCheng As String = ""
    Public pFuZhuMingCheng As String = ""

    Public DW_MC As String
    Public DW_BM As String

    Public KJND As Integer

    Public pBiaoTi As String = ""

End Module

''' <summary>
''' One REP_03 row as FrmJ600.fnReportDataInsert fills it and fnInsertData / fnInsertNull write it:
''' the period's era strings and dates, the account's P/L name and side-column characters, its four
''' amounts and the layout flag. Plain values: VC2 and ZCK are applied when the row is inserted.
''' </summary>
Public Class clsData1
    Public swnengou1 As String
    Public swnengou2 As String
    Public workKaisiBi As String
    Public workSyuuryouBi As String
    Public Kamoku_SonName As String
    Public tate1 As String
    Public tate2 As String
    Public ZenZandaka As Decimal
    Public KariKei As Decimal
    Public KasiKei As Decimal
    Public Zandaka As Decimal
    Public LayoutFlg As Integer
End Class

Option Strict Off
Option Explicit On

''' <summary>
''' One ledger grid row, as SetMotoObj reads it: plain public fields and no validation.
''' </summary>
Public Class clsMotocyouData
    Public 月日 As String
    Public 相手科目コード4 As String
    Public 相手科目 As String
    Public 金額_借方 As Decimal
    Public 金額_貸方 As Decimal
    Public 残高 As Decimal
    Public 摘要 As String
    Public 相手先コード As Integer
    Public 税区分コード As Integer
    Public 税区分 As String
    Public 摘要コード As Integer
    Public 入出力区分 As Integer
    Public 年月日 As Integer
    Public 伝票シリアル番号 As Integer
    Public LeaveCellFlg As Integer
End Class

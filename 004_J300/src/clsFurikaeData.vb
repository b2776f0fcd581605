Option Strict Off
Option Explicit On

''' <summary>
''' One row of the transfer-slip grid (振替伝票), or one MST_SIWAKE_KEY command: plain fields,
''' filled by SetFurikaeObj and fnSelectSiwakeKey.
''' </summary>
Public Class clsFurikaeData
    Public 月日 As String = ""
    Public 金額 As Decimal
    Public 借方4桁コード As String = ""
    Public 貸方4桁コード As String = ""
    Public 摘要 As String = ""
    '99999 = 手入力の摘要
    Public 摘要コード As Integer
    Public 相手先コード As Integer
    Public 税区分コード As Integer
    Public 税区分 As String = ""
    '0 / 1 入金 / 2 出金
    Public 入出力区分 As Integer
    Public コマンド As String = ""
    Public LeaveCellFlg As Integer
End Class

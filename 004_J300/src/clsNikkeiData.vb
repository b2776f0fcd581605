Option Strict Off
Option Explicit On

''' <summary>
''' One row of the day book grid (日計表): plain fields, filled by SetNikkeiObj.
''' </summary>
Public Class clsNikkeiData
    Public 現金 As Decimal
    Public 現金以外 As Decimal
    Public 左端科目4桁コード As String = ""
    Public 現金以外4桁コード As String = ""
    Public 摘要 As String = ""
    Public 摘要コード As Integer
    Public 税区分コード As Integer
    Public 税区分 As String = ""
    Public 相手先コード As Integer
    Public LeaveCellFlg As Integer
    Public 伝票数 As Integer
End Class

''' <summary>
''' One journal row of a partner's ledger, copied from the reader by frmJI00.fnSetSiwakeData and
''' written into REP_06 by fnIns06 (the row) and fnInsKei06 (the month and running totals after it).
''' </summary>
Public Class clsSiwakeData
    Public DENPYO_NEN As Integer
    Public DENPYO_TUKI As Integer
    Public DENPYO_HI As Integer
    Public DENPYO_DATE As Long
    Public KARI_MKAMOKU_CD As Integer
    Public KARI_KAMOKU_CD As Integer
    Public KARI_HOJYO_CD As Integer
    Public KARI_KAMOKU_NAME As String
    Public KASI_MKAMOKU_CD As Integer
    Public KASI_KAMOKU_CD As Integer
    Public KASI_HOJYO_CD As Integer
    Public KASI_KAMOKU_NAME As String
    Public DENPYO_KINGAKU As Decimal
    Public DENPYO_TEKIYOU As String
    Public AITESAKI_CD As Long
    Public AITESAKI_NAME As String
End Class

''' <summary>
''' One journal row of the ledger, copied from the reader by FrmJ500.fnSetReportData and written
''' into REP_02 by the fnReportDataInsert_* functions. Numbers are kept as text; the text columns
''' already hold SQL literals ('x' or NULL), because they go into the SQL as they are.
''' KARI_MKAMOKU_CD is padded to four digits and compared as text with the ledger's account.
''' </summary>
Public Class clsJ500_fnReportDataInsert
    Public KAIINN_NO As String
    Public KAIINN_SNO As String
    Public DENPYO_NEN As String
    Public DENPYO_TUKI As String
    Public DENPYO_HI As String
    Public DENPYO_DATE As String
    Public KAIINN_SYOUGOU As String
    Public KAMOKU_CD As String
    Public HOJYO_CD As String
    Public MKAMOKU_CD As String
    Public KAMOKU_NAMEC As String
    Public DENPYO_TEKIYOU As String
    Public KARI_MKAMOKU_CD As String
    Public KAMOKU_NAMEA As String
    Public KAMOKU_NAMEB As String
    Public DENPYO_KINGAKU As String
    Public KAIINN_ZEIKUBUN As String
    Public ZEI_KUBUN_CD As String
    Public ZEI_KUBUN As String
End Class

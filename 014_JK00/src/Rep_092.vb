Imports System.Data.OleDb
''' <summary>
''' 不動産所得の収入の内訳: the report frmJK00 prints or previews for the income breakdown. Run reads
''' REP_092, which frmJK00 has just filled with one row per tenant (KFLG 0) and the total (KFLG 1),
''' in SYLAL_NO order and lays its rows out as plain text pages: a title, the column captions, then
''' one line per row.
''' </summary>
Public Class Rep_092

    '---> 1ページの明細行数
    Private Const PageLines As Integer = 40

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("不動産所得の収入の内訳")

    Public ReadOnly Property Document() As DataDynamics.ActiveReports.Document.Document
        Get
            Return mDocument
        End Get
    End Property

    Public Sub Run()
        Run(True)
    End Sub

    ''' <summary>Builds the pages. The flag changes nothing here: the pages are done when Run returns.</summary>
    Public Sub Run(ByVal flag As Boolean)
        Dim cn As New OleDbConnection
        Dim dr As OleDbDataReader
        Dim lines As New List(Of String)

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_092 Order By SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> KFLG 1: 合計、0: 貸付先(住所・氏名)ごとの賃貸料(年額)、礼金等、保証金・敷金(期末残高)
            If CInt(dr("KFLG")) = 1 Then
                lines.Add(New String("-"c, 90))
                lines.Add(Col("合　計", 54) & Amt(dr("TINTAI_NEN")) & Amt(dr("REIKIN")) & Amt(dr("HOSYOUKIN")))
            Else
                lines.Add(Col(dr("JYUSYO").ToString, 30) & Col(dr("AITESAKI_NAME").ToString, 24) _
                          & Amt(dr("TINTAI_NEN")) & Amt(dr("REIKIN")) & Amt(dr("HOSYOUKIN")))
            End If
        Loop
        cn.Close()

        '---> ページ分け(タイトル、項目名、罫線、明細)
        mDocument.Pages.Clear()
        Dim pageCount As Integer = Math.Max(1, (lines.Count + PageLines - 1) \ PageLines)
        For p As Integer = 0 To pageCount - 1
            Dim page As New List(Of String)
            page.Add(Space(26) & "不動産所得の収入の内訳" & Space(26) & (p + 1) & " / " & pageCount)
            page.Add("")
            page.Add(Col("貸付先の住所", 30) & Col("貸付先の氏名", 24) & "  賃貸料年額" & "  礼金・権利" & "  保証金敷金")
            page.Add(New String("-"c, 90))
            page.AddRange(lines.GetRange(p * PageLines, Math.Min(PageLines, lines.Count - p * PageLines)))
            mDocument.Pages.Add(page)
        Next
    End Sub

    ''' <summary>Text cut or padded to a print width: a full-width character takes two columns.</summary>
    Private Shared Function Col(ByVal s As String, ByVal width As Integer) As String
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        Do While sjis.GetByteCount(s) > width
            s = s.Substring(0, s.Length - 1)
        Loop
        Return s & Space(width - sjis.GetByteCount(s))
    End Function

    ''' <summary>An amount right-aligned in 12 columns with thousands separators; NULL prints blank.</summary>
    Private Shared Function Amt(ByVal v As Object) As String
        If IsDBNull(v) Then Return Space(12)
        Return Format(CDec(v), "#,##0").PadLeft(12)
    End Function

    Public Sub Dispose()
        mDocument.Pages.Clear()
    End Sub

End Class

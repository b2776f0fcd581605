Imports System.Data.OleDb
''' <summary>
''' 家賃収入の管理台帳 (貸付先別 and 月別): the report frmJK00 prints or previews for both ledgers. Run
''' reads REP_09, which frmJK00 has just filled in the ledger's order (by tenant, or as entered), in
''' SYLAL_NO order and lays its rows out as plain text pages: a title, the header values, the
''' column captions, then one line per journal row and the total at the end.
''' </summary>
Public Class Rep_09

    '---> 1ページの明細行数
    Private Const PageLines As Integer = 40

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("家賃収入管理台帳")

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
        Dim head As String = ""
        Dim total As Decimal = 0

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_09 Order By SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> ヘッダ(全行同じ値): 年度、商号
            If lines.Count = 0 Then
                head = Col(dr("NENGOU").ToString & Format(CInt(dr("DENPYO_NEN")), "00") & "年", 12) & dr("SYOUGOU").ToString
            End If
            '---> 明細: 月日、貸付先、科目、摘要(家賃は何月分)、相手科目、金額(収入は正、戻しは負)
            lines.Add(Format(CInt(dr("DENPYO_TUKI")), "00") & "/" & Format(CInt(dr("DENPYO_HI")), "00") & " " _
                      & Col(dr("AITESAKI_NAME").ToString, 21) & Col(dr("KAMOKU").ToString, 17) _
                      & Col(dr("TEKIYOU_NAME").ToString, 21) & Col(dr("AITE_NAME").ToString, 17) & Amt(dr("NYUUKIN")))
            total += CDec(dr("NYUUKIN"))
        Loop
        cn.Close()
        lines.Add(Space(6) & Col("合　計", 76) & Amt(total))

        '---> ページ分け(タイトル、ヘッダ、項目名、罫線、明細)
        mDocument.Pages.Clear()
        Dim pageCount As Integer = (lines.Count + PageLines - 1) \ PageLines
        For p As Integer = 0 To pageCount - 1
            Dim page As New List(Of String)
            page.Add(Space(32) & "家　賃　収　入　管　理　台　帳" & Space(20) & (p + 1) & " / " & pageCount)
            page.Add(head)
            page.Add(Col("月日", 6) & Col("貸付先", 21) & Col("科目", 17) & Col("摘要", 21) & Col("相手科目", 17) & "        金額")
            page.Add(New String("-"c, 94))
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

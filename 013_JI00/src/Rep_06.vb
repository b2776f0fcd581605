Imports System.Data.OleDb
''' <summary>
''' 売掛帳 / 買掛帳 / 銀行勘定帳: the report frmJI00 prints or previews. Run reads REP_06, which frmJI00
''' has just filled per sub-account and partner, in SYLAL_NO order and lays each partner's rows out
''' on pages of their own: a title (after the account: 16 売掛金, 34 買掛金, else a bank account), the
''' header values, the partner and the brought-forward balance, then one line per row and the month
''' and running totals.
''' </summary>
Public Class Rep_06

    '---> 1ページの明細行数
    Private Const PageLines As Integer = 40

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("補助元帳")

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
        Dim heads As New List(Of String)
        Dim groups As New List(Of List(Of String))
        Dim key As String = Nothing
        Dim title As String = ""
        Dim captions As String = ""

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_06 Order By SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> ヘッダ(全行同じ値): 帳簿名、入出金の項目名
            If key Is Nothing Then
                Select Case CInt(dr("KAMOKU_CD"))
                    Case 16
                        title = "売　　掛　　帳" : captions = "    売上金額" & "    入金金額"
                    Case 34
                        title = "買　　掛　　帳" : captions = "    支払金額" & "    仕入金額"
                    Case Else
                        title = "銀　行　勘　定　帳" : captions = "    預入金額" & "    引出金額"
                End Select
            End If
            '---> 科目・相手先が変わればページを改める: 年度、商号、科目、相手先、前期繰越
            If key <> dr("KAMOKU_HOJYO_CD").ToString & "/" & dr("AITESAKI_CD").ToString Then
                key = dr("KAMOKU_HOJYO_CD").ToString & "/" & dr("AITESAKI_CD").ToString
                heads.Add(Col(dr("NENGOU").ToString & Format(CInt(dr("DENPYO_NEN")), "00") & "年", 12) & Col(dr("SYOUGOU").ToString, 40) _
                          & Col(dr("KAMOKU").ToString, 20) & dr("AITESAKI_NAME").ToString)
                groups.Add(New List(Of String))
                groups(groups.Count - 1).Add(Space(6) & Col("前期繰越", 72) & " " & Amt(dr("KURIKOSI"), False))
            End If
            groups(groups.Count - 1).Add(fnLine(dr))
        Loop
        cn.Close()

        '---> ページ分け(タイトル、ヘッダ、項目名、罫線、明細)
        mDocument.Pages.Clear()
        If groups.Count = 0 Then groups.Add(New List(Of String)) : heads.Add("")
        Dim pageCount As Integer = 0
        For Each g As List(Of String) In groups
            pageCount += Math.Max(1, (g.Count + PageLines - 1) \ PageLines)
        Next
        For i As Integer = 0 To groups.Count - 1
            Dim lines As List(Of String) = groups(i)
            Dim p As Integer = 0
            Do
                Dim page As New List(Of String)
                page.Add(Space(36) & Col(title, 18) & Space(24) & (mDocument.Pages.Count + 1) & " / " & pageCount)
                page.Add(heads(i))
                page.Add(Col("月日", 6) & Col("摘要", 31) & Col("相手科目", 17) & captions & "         残高")
                page.Add(New String("-"c, 91))
                page.AddRange(lines.GetRange(p, Math.Min(PageLines, lines.Count - p)))
                mDocument.Pages.Add(page)
                p += PageLines
            Loop While p < lines.Count
        Next
    End Sub

    ''' <summary>
    ''' One REP_06 row as a line. KFLG 0: an entry with the balance after it; 2 (month total) and
    ''' 3 (running total): the label frmJI00 put in AITE_NAME, the totals and the balance.
    ''' </summary>
    Private Function fnLine(ByVal dr As OleDbDataReader) As String
        Select Case CInt(dr("KFLG"))
            Case 2, 3
                Return Space(6) & Col(dr("AITE_NAME").ToString, 48) _
                     & Amt(dr("NYUUKIN"), False) & Amt(dr("SYUKKINN"), False) & " " & Amt(dr("ZANDAKA"), False)
            Case Else
                Return Format(CInt(dr("DENPYO_TUKI")), "00") & "/" & Format(CInt(dr("DENPYO_HI")), "00") & " " _
                     & Col(dr("TEKIYOU_NAME").ToString, 31) & Col(dr("AITE_NAME").ToString, 17) _
                     & Amt(dr("NYUUKIN"), True) & Amt(dr("SYUKKINN"), True) & " " & Amt(dr("ZANDAKA"), False)
        End Select
    End Function

    ''' <summary>Text cut or padded to a print width: a full-width character takes two columns.</summary>
    Private Shared Function Col(ByVal s As String, ByVal width As Integer) As String
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        Do While sjis.GetByteCount(s) > width
            s = s.Substring(0, s.Length - 1)
        Loop
        Return s & Space(width - sjis.GetByteCount(s))
    End Function

    ''' <summary>An amount right-aligned in 12 columns with thousands separators; NULL (and 0 when asked) prints blank.</summary>
    Private Shared Function Amt(ByVal v As Object, ByVal blankZero As Boolean) As String
        If IsDBNull(v) OrElse (blankZero AndAlso CDec(v) = 0) Then Return Space(12)
        Return Format(CDec(v), "#,##0").PadLeft(12)
    End Function

    Public Sub Dispose()
        mDocument.Pages.Clear()
    End Sub

End Class

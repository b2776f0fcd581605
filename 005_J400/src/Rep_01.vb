Imports System.Data.OleDb
''' <summary>
''' 現金出納帳: the report FrmJ400 prints or previews. Run reads REP_01, which FrmJ400 has just
''' filled, in SYLAL_NO order and lays its rows out as plain text pages of Document: on each page
''' a title, the header values the rows carry and the column captions, then one line per row.
''' </summary>
Public Class Rep_01

    '---> 1ページの明細行数
    Private Const PageLines As Integer = 40

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document("現金出納帳")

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

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_01 Order By SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> ヘッダ(全行同じ値): 年度、商号、繰越金額
            If lines.Count = 0 Then
                head = Col(dr("NENGOU").ToString & Format(CInt(dr("DENPYO_NEN")), "00") & "年", 12) _
                     & Col(dr("SYOUGOU").ToString, 60) & "繰越残高 " & Amt(dr("KURIKOSI"), False)
            End If
            lines.Add(fnLine(dr))
        Loop
        cn.Close()

        '---> ページ分け(タイトル、ヘッダ、項目名、罫線、明細)
        mDocument.Pages.Clear()
        Dim pageCount As Integer = Math.Max(1, (lines.Count + PageLines - 1) \ PageLines)
        For p As Integer = 0 To pageCount - 1
            Dim page As New List(Of String)
            page.Add(Space(44) & "現　金　出　納　帳" & Space(36) & (p + 1) & " / " & pageCount)
            page.Add(head)
            page.Add(Col("月日", 6) & Col("摘要", 31) & Col("相手科目", 17) & Col("税区分", 11) _
                     & "        入金" & "        出金" & "         残高")
            page.Add(New String("-"c, 102))
            page.AddRange(lines.GetRange(p * PageLines, Math.Min(PageLines, lines.Count - p * PageLines)))
            mDocument.Pages.Add(page)
        Next
    End Sub

    ''' <summary>
    ''' One REP_01 row as a line. KFLG 0: an entry; 10: the day's last entry, with the balance;
    ''' 2 (month total) and 3 (cumulative): label and totals with the balance; 9: a blank line.
    ''' </summary>
    Private Function fnLine(ByVal dr As OleDbDataReader) As String
        Dim kflg As Integer = CInt(dr("KFLG"))
        Select Case kflg
            Case 9
                Return ""
            Case 2, 3
                Return Space(6) & Col(dr("TEKIYOU_NAME").ToString, 31) & Space(28) _
                     & Amt(dr("NYUUKIN"), False) & Amt(dr("SYUKKINN"), False) & " " & Amt(dr("ZANDAKA"), False)
            Case Else
                '---> 明細: 入金か出金の片方だけ印字、残高は日の最終行(10)だけ
                Return Format(CInt(dr("DENPYO_TUKI")), "00") & "/" & Format(CInt(dr("DENPYO_HI")), "00") & " " _
                     & Col(dr("TEKIYOU_NAME").ToString, 31) & Col(dr("AITE_NAME").ToString, 17) & Col(dr("ZEI_KUBUN").ToString, 11) _
                     & Amt(dr("NYUUKIN"), True) & Amt(dr("SYUKKINN"), True) & " " & If(kflg = 10, Amt(dr("ZANDAKA"), False), "")
        End Select
    End Function

    Public Sub Dispose()
        mDocument.Pages.Clear()
    End Sub

End Class

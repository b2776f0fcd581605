Imports System.Data.OleDb
''' <summary>
''' 元帳 / 補助元帳: the report FrmJ500 prints or previews. Run reads REP_02, which FrmJ500 has just
''' filled, in SYLAL_NO order. The rows of one account form a group that starts on a new page under
''' the account's code, name and opening balance (KURIKOSI); each row is one line. REP_02 does not
''' hold the kind of ledger: FrmJ500.kamoku_flg says it (1 元帳: groups by KAMOKU_CD; 0 補助元帳: by
''' the sub-account's KAMOKU_HOJYO_CD), and FrmJ500.chkKeisen asks for a rule under every line.
''' </summary>
Public Class Rep_02

    '---> 1ページの明細行数
    Private Const PageLines As Integer = 40

    Private ReadOnly mKind As Integer = FrmJ500.kamoku_flg

    Private ReadOnly mDocument As New DataDynamics.ActiveReports.Document.Document(If(mKind = 1, "元帳", "補助元帳"))

    ''' <summary>The rows of one account, laid out, with what its page heads show.</summary>
    Private Class Group
        Public Key As String = ""
        Public Name As String = ""
        Public Kurikosi As Object = DBNull.Value
        Public ReadOnly Lines As New List(Of String)
    End Class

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
        Dim groups As New List(Of Group)
        Dim g As Group = Nothing
        Dim head As String = ""
        Dim rule As String = New String("-"c, 102)
        Dim keisen As Boolean = FrmJ500.chkKeisen.Checked

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()
        dr = New OleDbCommand("Select * From REP_02 Order By SYLAL_NO", cn).ExecuteReader()
        Do While dr.Read()
            '---> ヘッダ(全行同じ値): 年度、商号
            If groups.Count = 0 Then
                head = Col(dr("NENGOU").ToString & Format(CInt(dr("DENPYO_NEN")), "00") & "年", 12) & dr("SYOUGOU").ToString
            End If
            '---> 科目が変われば新しいグループ(前残は各行に同じ値)
            Dim key As String = dr(If(mKind = 1, "KAMOKU_CD", "KAMOKU_HOJYO_CD")).ToString
            If g Is Nothing OrElse g.Key <> key Then
                g = New Group With {.Key = key, .Name = dr("KAMOKU").ToString, .Kurikosi = dr("KURIKOSI")}
                groups.Add(g)
            End If
            '---> 元帳は補助科目の行があっても親科目(補助コード0)の名前を出す
            If mKind = 1 AndAlso CInt(dr("HOJYO_CD")) = 0 Then g.Name = dr("KAMOKU").ToString
            g.Lines.Add(fnLine(dr))
            If keisen Then g.Lines.Add(rule)
            If CInt(dr("KFLG")) = 3 Then g.Lines.Add("")
        Loop
        cn.Close()
        If groups.Count = 0 Then groups.Add(New Group)

        '---> ページ分け(グループごとに改ページ: タイトル、ヘッダ、科目と前残、項目名、罫線、明細)
        mDocument.Pages.Clear()
        Dim pageCount As Integer = 0
        For Each g In groups
            pageCount += Math.Max(1, (g.Lines.Count + PageLines - 1) \ PageLines)
        Next
        Dim n As Integer = 0
        For Each g In groups
            For first As Integer = 0 To Math.Max(0, g.Lines.Count - 1) Step PageLines
                n += 1
                Dim page As New List(Of String)
                page.Add(Space(44) & If(mKind = 1, "元　　　　　帳", "補　助　元　帳") & Space(40) & n & " / " & pageCount)
                page.Add(head)
                page.Add(Col("科目 " & g.Key & " " & g.Name, 81) & "繰越残高 " & Amt(g.Kurikosi, False))
                page.Add(Col("月日", 6) & Col("摘要", 31) & Col("相手科目", 17) & Col("税区分", 11) _
                         & "        借方" & "        貸方" & "         残高")
                page.Add(rule)
                page.AddRange(g.Lines.GetRange(first, Math.Min(PageLines, g.Lines.Count - first)))
                mDocument.Pages.Add(page)
            Next
        Next
    End Sub

    ''' <summary>
    ''' One REP_02 row as a line. KFLG 0: an entry with its debit or credit and the balance after
    ''' it; 2 (month total) and 3 (cumulative): label, both totals and the balance.
    ''' </summary>
    Private Function fnLine(ByVal dr As OleDbDataReader) As String
        Select Case CInt(dr("KFLG"))
            Case 2, 3
                Return Space(6) & Col(dr("TEKIYOU_NAME").ToString, 31) & Space(28) _
                     & Amt(dr("NYUUKIN"), False) & Amt(dr("SYUKKINN"), False) & " " & Amt(dr("ZANDAKA"), False)
            Case Else
                Return Format(CInt(dr("DENPYO_TUKI")), "00") & "/" & Format(CInt(dr("DENPYO_HI")), "00") & " " _
                     & Col(dr("TEKIYOU_NAME").ToString, 31) & Col(dr("AITE_NAME").ToString, 17) & Col(dr("ZEI_KUBUN").ToString, 11) _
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

' Copies the rows of the 流用振替 grid (sheet 0 of sprdFurikae) into DAT_SIWAKE through OLE DB, and
' fills a grid with the account list read from MST_KAMOKU. fnInsertSiwake inserts the grid rows
' inside a connection and transaction that its caller supplies. fnDataInsUp opens its own
' connection, deletes the stored rows in the period picked in cmbHyoujiHani and inserts the grid
' rows again, all in one transaction. Both build each INSERT the same way: six positional ?
' parameters carry the member, year and date values, and the codes, amount and text are written
' into the SQL text. fnDispKamokuItiran reads MST_KAMOKU and lays out group headings and account
' labels column by column.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.Model

Partial Public Class FrmJ300
	Inherits System.Windows.Forms.Form
#Region "流用仕訳振替用Insert処理 SQL発行Function"
    '================================================================================
    '       fnInsertSiwake
    '       機能        :   流用振替済みの伝票を仕訳Tableに書込む
    '                       ※ UPDATEでは、ACCESSが不安定なため削除してから書込みを行う
    '       返り値      :   0           ： 正常終了
    '                   :   -1          ： EXCEPTION ERROR 
    '--------------------------------------------------------------------------------
    Public Function fnInsertSiwake(ByVal cn As System.Data.OleDb.OleDbConnection, _
                                   ByVal tran As System.Data.OleDb.OleDbTransaction) As Integer

        ' The caller owns cn and tran: nothing here opens, commits or rolls back, so on a -1
        ' return any rows this call already inserted are still pending in tran, and the caller
        ' must roll them back or commit them.
        Dim cm As System.Data.OleDb.OleDbCommand    'ｺﾏﾝﾄﾞｵﾌﾞｼﾞｪｸﾄ
        Dim strSQL As String                        'INSERT分SQL格納用
        Dim intRow As Integer                       'データーカウント
        Dim curKingaku As Decimal                   '金額

        Dim dtmDenpyouDate As String                '伝票年度
        Dim strDenpyouNen As String                 '明細の伝票年度

        Dim sv As SheetView
        ' Grid columns used below: 0 month-day (4 digits), 1 amount, 3 debit code, 5 credit code,
        ' 7 description, 8, 9, 10 and 12 integer codes.
        sv = sprdFurikae.Sheets(0)              '対象spreadの指定(流用振替)

        Dim strDenpyouDate As String                '伝票日付(和暦年月日8桁)
        Dim curTukihi As String

        curTukihi = txtDenpyouTukihi.Text       '伝票月日

        ' 実際の年度を求める
        dtmDenpyouDate = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, CInt(lblNen.Text), curTukihi)

        ' The year-start date is lblNen followed by the start month-day padded to four digits,
        ' e.g. Kisyunbi 101 gives lblNen & "0101".
        strDenpyouDate = Me.lblNen.Text & Format(commonApp.objKaiinn.Kisyunbi, "0000")
        Dim strKaikeiLastDate As String = commonApp.fnApp_KaikeiLastDate(CInt(Me.lblNen.Text))

        ' Every grid row is visited, and each row with a nonzero amount becomes exactly one
        ' DAT_SIWAKE row.
        For intRow = 0 To sv.RowCount - 1

            ''金額チェック
            curKingaku = NCK(sv.Cells(intRow, 1).Value, "0")
            ' NCK is given "0" as its default, so an empty amount cell also counts as zero and its
            ' row is skipped.
            If curKingaku = 0 Then
                Continue For
            End If
            ' 金額が０の場合、処理を行わない。これを行わないと各行に２行流用がある時にそれぞれの行に合計金額が入るので、金額が２倍になってしまう。

            'INSERT処理
            strSQL = ""
            strSQL = strSQL + "Insert Into  DAT_SIWAKE ("
            strSQL = strSQL + "KAIINN_NO,"                              '会員No
            strSQL = strSQL + "KAIINN_SNO,"                             '会員サブNo
            strSQL = strSQL + "DENPYO_NEN,"                             '伝票年度
            strSQL = strSQL + "DENPYO_TUKI,"                            '伝票月
            strSQL = strSQL + "DENPYO_HI,"                              '伝票日
            strSQL = strSQL + "DENPYO_DATE,"                            '伝票日付
            strSQL = strSQL + "DENPYO_SYL,"                             '年月日順序CODE
            strSQL = strSQL + "KARI_MKAMOKU_CD,"                        '借方主科目CODE
            strSQL = strSQL + "KARI_KAMOKU_CD,"                         '借方科目CODE
            strSQL = strSQL + "KARI_HOJYO_CD,"                          '借方補助CODE
            strSQL = strSQL + "KASI_MKAMOKU_CD,"                        '貸方主科目CODE
            strSQL = strSQL + "KASI_KAMOKU_CD,"                         '貸方科目CODE
            strSQL = strSQL + "KASI_HOJYO_CD,"                          '貸方補助CODE
            strSQL = strSQL + "DENPYO_KINGAKU,"                         '伝票金額
            strSQL = strSQL + "DENPYO_TEKIYOU,"                         '摘要
            strSQL = strSQL + "DENPYO_INOUT,"                           '伝票対象区分
            strSQL = strSQL + "AITESAKI_CD,"                            '相手先CODE
            strSQL = strSQL + "ZEI_KUBUN_CD,"                           '税区分CODE
            strSQL = strSQL + "TEKIYOU_CD"                              '摘要CODE
            strSQL = strSQL + ") VALUES ("
            strSQL = strSQL & "?,"                                      '会員No
            strSQL = strSQL & "?,"                                      '会員サブNo
            ' The year is worked out again for each row from that row's own month-day in column 0,
            ' not from the header date in txtDenpyouTukihi.
            curTukihi = NCK(sv.Cells(intRow, 0).Value, "")                                      '伝票月日
            strDenpyouNen = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, CInt(Me.lblNen.Text), curTukihi)
            strSQL = strSQL & "?,"                                      '伝票年度
            strSQL = strSQL & "?,"                                      '伝票月
            strSQL = strSQL & "?,"                                      '伝票日
            strSQL = strSQL & "?,"                                      '伝票日付
            ' DENPYO_SYL is the 1-based grid row number, written straight into the SQL text, so
            ' skipped rows leave gaps in the sequence.
            strSQL = strSQL & intRow + 1 & ","                          '年月日順序CODE

            Dim strKamoku As String
            Dim strHojyo As String

            ' A debit code of one or two digits is a main code with no sub code: "5" gives first
            ' part "05" and second part "00". A longer code is padded to four digits and split in
            ' two, e.g. "123" becomes "0123", giving "01" and "23".
            strKamoku = NCK(sv.Cells(intRow, 3).Value, "0")
            If Len(strKamoku) <= 2 Then
                strHojyo = Format(CLng(strKamoku), "00")
                strKamoku = "00"
            Else
                strHojyo = Microsoft.VisualBasic.Left(Format(CLng(strKamoku), "0000"), 2)
                strKamoku = Microsoft.VisualBasic.Right(Format(CLng(strKamoku), "0000"), 2)
            End If
            ' The main code is the two parts joined ("0500" or "0123"). The first part goes to
            ' KARI_KAMOKU_CD and the second to KARI_HOJYO_CD, all as unquoted text in the SQL.
            strSQL = strSQL & strHojyo & strKamoku & ","                '借方主科目CODE
            strSQL = strSQL & strHojyo & ","                            '借方科目CODE
            strSQL = strSQL & strKamoku & ","                       '借方補助CODE

            ' Same split for the credit code in column 5, written to the three KASI_ columns.
            strKamoku = NCK(sv.Cells(intRow, 5).Value, "0")
            If Len(strKamoku) <= 2 Then
                strHojyo = Format(CLng(strKamoku), "00")
                strKamoku = "00"
            Else
                strHojyo = Microsoft.VisualBasic.Left(Format(CLng(strKamoku), "0000"), 2)
                strKamoku = Microsoft.VisualBasic.Right(Format(CLng(strKamoku), "0000"), 2)
            End If
            strSQL = strSQL & strHojyo & strKamoku & ","                '貸方主科目CODE
            strSQL = strSQL & strHojyo & ","                            '貸方科目CODE
            strSQL = strSQL & strKamoku & ","                       '貸方補助CODE

            strSQL = strSQL & curKingaku & ","                      '伝票金額
            ' The description is cut to its first 20 characters before VC2 and is written into the
            ' SQL text, not passed as a parameter.
            strSQL = strSQL & VC2(Strings.Left(NCK(sv.Cells(intRow, 7).Value, ""), 20)) & ","           '摘要
            ' Blank cells in columns 8, 9, 10 and 12 become 0 through the "0" default before CInt.
            strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 8).Value, "0")) & ","            '伝票対象区分
            strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 9).Value, "0")) & ","            '相手先CODE
            strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 10).Value, "0")) & ","            '税区分CODE
            strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 12).Value, "0"))                  '摘要CODE
            strSQL = strSQL & ")"
            ' ↑ 上はわざと ＋ &混ぜています。

            Try
                ' OLE DB binds ? placeholders by position, so these six AddWithValue calls must
                ' stay in the same order as the six ? in the VALUES list: member no, sub no, year,
                ' month, day, date.
                cm = New OleDbCommand(strSQL, cn)
                cm.Transaction = tran
                cm.Parameters.AddWithValue("?", Me.lblKaiinnNo.Text)
                cm.Parameters.AddWithValue("?", Me.txtSNo.Text)
                cm.Parameters.AddWithValue("?", strDenpyouNen)
                ' Month and day are the first and last two characters of the trimmed month-day:
                ' "0315" gives month "03", day "15", and DENPYO_DATE becomes the row's year & "03"
                ' & "15".
                cm.Parameters.AddWithValue("?", Microsoft.VisualBasic.Left(Trim(curTukihi), 2))
                cm.Parameters.AddWithValue("?", Microsoft.VisualBasic.Right(Trim(curTukihi), 2))
                cm.Parameters.AddWithValue("?", strDenpyouNen & Microsoft.VisualBasic.Left(Trim(curTukihi), 2) & Microsoft.VisualBasic.Right(Trim(curTukihi), 2))
                cm.ExecuteNonQuery()

            Catch ex As Exception
                ' The first failing row stops the loop after the message box, so later rows are
                ' not attempted.
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                fnInsertSiwake = -1                             'リターンコード(ｴﾗｰ)
                Exit Function
            End Try
        Next intRow

        fnInsertSiwake = 0                                  'リターンコード(正常)

    End Function
#End Region

#Region "流用仕訳振替上書き関数 SQL発行Function"
    '================================================================================
    '       fnDataInsUp     流用仕訳更新
    '       機能        :   流用振替済みの伝票を仕訳Tableに書込む
    '       返り値      :   0           ： 正常終了
    '                   :   -1          ： EXCEPTION ERROR 
    '--------------------------------------------------------------------------------
    Public Function fnDataInsUp() As Integer

        ' Delete and re-insert run in one transaction, so the stored rows for the chosen period
        ' are either fully replaced by the grid contents or left as they were.
        Dim cn As New OleDb.OleDbConnection     'ｺﾈｸｼｮﾝｵﾌﾞｼﾞｪｸﾄ
        Dim cm As System.Data.OleDb.OleDbCommand    'ｺﾏﾝﾄﾞｵﾌﾞｼﾞｪｸﾄ
        Dim tran As System.Data.OleDb.OleDbTransaction
        Dim strSQL As String                        'INSERT分SQL格納用
        Dim intRow As Integer                       'データーカウント
        Dim curKingaku As Decimal                   '金額
        Dim ret As Integer

        Dim dtmDenpyouDate As String                '伝票年度
        Dim strDenpyouNen As String                 '明細の伝票年度
        Dim strDenpyouDate As String                '伝票日付(和暦年月日8桁)
        Dim strJyouken As String                    '削除条件
        Dim prmJyouken As New System.Collections.Generic.List(Of String)
        Dim curTukihi As String

        Dim sv As SheetView
        sv = sprdFurikae.Sheets(0)              '対象spreadの指定(流用振替)

        ' Uses the Jet 4.0 provider on aoiro5_h.mdb in the application's startup folder.
        cn.ConnectionString = _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' The header month-day sets the delete range. The inserted rows take their dates from grid
        ' column 0 instead.
        curTukihi = txtDenpyouTukihi.Text       '伝票月日

        ' 実際の年度を求める
        dtmDenpyouDate = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, CInt(lblNen.Text), curTukihi)

        ' Start of the year range used by the "年" mode, e.g. Kisyunbi 401 gives lblNen & "0401";
        ' the end comes from fnApp_KaikeiLastDate for the same year.
        strDenpyouDate = Me.lblNen.Text & Format(commonApp.objKaiinn.Kisyunbi, "0000")
        Dim strKaikeiLastDate As String = commonApp.fnApp_KaikeiLastDate(CInt(Me.lblNen.Text))

        'DELETE処理
        strSQL = ""
        strSQL = strSQL + "Delete From DAT_SIWAKE "
        strSQL = strSQL & " Where KAIINN_NO = ?"
        prmJyouken.Add(Me.lblKaiinnNo.Text)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prmJyouken.Add(Me.txtSNo.Text)
        ' "日" deletes one date: the year from fnApp_ConvNen plus the header month and day, as in
        ' DENPYO_DATE. "月" deletes one month of that year. "年" deletes the whole accounting year.
        ' Any other text adds no date filter, so every row for this member and sub number is
        ' deleted.
        If cmbHyoujiHani.Text = "日" Then
            strJyouken = dtmDenpyouDate
            strJyouken = strJyouken + Microsoft.VisualBasic.Left(Trim(txtDenpyouTukihi.Text), 2)
            strJyouken = strJyouken + Microsoft.VisualBasic.Right(Trim(txtDenpyouTukihi.Text), 2)
            strSQL = strSQL & " And DENPYO_DATE = ?"
            prmJyouken.Add(strJyouken)
        ElseIf cmbHyoujiHani.Text = "月" Then
            strJyouken = Microsoft.VisualBasic.Left(Trim(txtDenpyouTukihi.Text), 2)
            strSQL = strSQL & " And DENPYO_NEN = ?"
            prmJyouken.Add(dtmDenpyouDate)
            strSQL = strSQL & " And DENPYO_TUKI = ?"
            prmJyouken.Add(strJyouken)
        ElseIf cmbHyoujiHani.Text = "年" Then
            strSQL = strSQL & " And DENPYO_DATE >= ?"
            prmJyouken.Add(strDenpyouDate)
            strSQL = strSQL & " And DENPYO_DATE <= ?"
            prmJyouken.Add(strKaikeiLastDate)
        End If

        ' The transaction starts before the DELETE, so the delete and every insert commit or roll
        ' back together.
        cn.Open()
        tran = cn.BeginTransaction()

        Try
            cm = New OleDb.OleDbCommand(strSQL, cn)
            cm.Transaction = tran
            ' prmJyouken was filled in the same order as the ? placeholders were appended, which
            ' positional binding needs.
            For Each strPrm As String In prmJyouken
                cm.Parameters.AddWithValue("?", strPrm)
            Next
            ' The DELETE runs before any insert, so rows being re-inserted cannot be duplicated by
            ' rows already in the table.
            cm.ExecuteNonQuery()

            ' Same per-row insert as fnInsertSiwake, but any failure here jumps to the Catch,
            ' which rolls back the DELETE as well.
            For intRow = 0 To sv.RowCount - 1

                ''金額チェック
                curKingaku = NCK(sv.Cells(intRow, 1).Value, "0")
                If curKingaku = 0 Then
                    Continue For
                End If
                ' 金額が０の場合、処理を行わない。これを行わないと各行に２行流用がある時にそれぞれの行に合計金額が入るので、金額が２倍になってしまう。

                'INSERT処理
                strSQL = ""
                strSQL = strSQL + "Insert Into  DAT_SIWAKE ("
                strSQL = strSQL + "KAIINN_NO,"                              '会員No
                strSQL = strSQL + "KAIINN_SNO,"                             '会員サブNo
                strSQL = strSQL + "DENPYO_NEN,"                             '伝票年度
                strSQL = strSQL + "DENPYO_TUKI,"                            '伝票月
                strSQL = strSQL + "DENPYO_HI,"                              '伝票日
                strSQL = strSQL + "DENPYO_DATE,"                            '伝票日付
                strSQL = strSQL + "DENPYO_SYL,"                             '年月日順序CODE
                strSQL = strSQL + "KARI_MKAMOKU_CD,"                        '借方主科目CODE
                strSQL = strSQL + "KARI_KAMOKU_CD,"                         '借方科目CODE
                strSQL = strSQL + "KARI_HOJYO_CD,"                          '借方補助CODE
                strSQL = strSQL + "KASI_MKAMOKU_CD,"                        '貸方主科目CODE
                strSQL = strSQL + "KASI_KAMOKU_CD,"                         '貸方科目CODE
                strSQL = strSQL + "KASI_HOJYO_CD,"                          '貸方補助CODE
                strSQL = strSQL + "DENPYO_KINGAKU,"                         '伝票金額
                strSQL = strSQL + "DENPYO_TEKIYOU,"                         '摘要
                strSQL = strSQL + "DENPYO_INOUT,"                           '伝票対象区分
                strSQL = strSQL + "AITESAKI_CD,"                            '相手先CODE
                strSQL = strSQL + "ZEI_KUBUN_CD,"                           '税区分CODE
                strSQL = strSQL + "TEKIYOU_CD"                              '摘要CODE
                strSQL = strSQL + ") VALUES ("
                strSQL = strSQL & "?,"                                      '会員No
                strSQL = strSQL & "?,"                                      '会員サブNo
                curTukihi = NCK(sv.Cells(intRow, 0).Value, "")                                      '伝票月日
                strDenpyouNen = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, CInt(Me.lblNen.Text), curTukihi)
                strSQL = strSQL & "?,"                                      '伝票年度
                strSQL = strSQL & "?,"                                      '伝票月
                strSQL = strSQL & "?,"                                      '伝票日
                strSQL = strSQL & "?,"                                      '伝票日付
                ' The sequence is the grid row index plus one, with gaps where zero-amount
                ' rows were skipped.
                strSQL = strSQL & intRow + 1 & ","                          '年月日順序CODE

                Dim strKamoku As String
                Dim strHojyo As String

                ' Same code split as in fnInsertSiwake: "5" gives "05"/"00", "123" gives
                ' "01"/"23".
                strKamoku = NCK(sv.Cells(intRow, 3).Value, "0")
                If Len(strKamoku) <= 2 Then
                    strHojyo = Format(CLng(strKamoku), "00")
                    strKamoku = "00"
                Else
                    strHojyo = Microsoft.VisualBasic.Left(Format(CLng(strKamoku), "0000"), 2)
                    strKamoku = Microsoft.VisualBasic.Right(Format(CLng(strKamoku), "0000"), 2)
                End If
                strSQL = strSQL & strHojyo & strKamoku & ","                '借方主科目CODE
                strSQL = strSQL & strHojyo & ","                            '借方科目CODE
                strSQL = strSQL & strKamoku & ","                       '借方補助CODE

                strKamoku = NCK(sv.Cells(intRow, 5).Value, "0")
                If Len(strKamoku) <= 2 Then
                    strHojyo = Format(CLng(strKamoku), "00")
                    strKamoku = "00"
                Else
                    strHojyo = Microsoft.VisualBasic.Left(Format(CLng(strKamoku), "0000"), 2)
                    strKamoku = Microsoft.VisualBasic.Right(Format(CLng(strKamoku), "0000"), 2)
                End If
                strSQL = strSQL & strHojyo & strKamoku & ","                '貸方主科目CODE
                strSQL = strSQL & strHojyo & ","                            '貸方科目CODE
                strSQL = strSQL & strKamoku & ","                       '貸方補助CODE

                strSQL = strSQL & curKingaku & ","                      '伝票金額
                strSQL = strSQL & VC2(Strings.Left(NCK(sv.Cells(intRow, 7).Value, ""), 20)) & ","           '摘要
                strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 8).Value, "0")) & ","            '伝票対象区分
                strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 9).Value, "0")) & ","            '相手先CODE
                strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 10).Value, "0")) & ","            '税区分CODE
                strSQL = strSQL & CInt(NCK(sv.Cells(intRow, 12).Value, "0"))                  '摘要CODE
                strSQL = strSQL & ")"
                ' ↑ 上はわざと ＋ &混ぜています。

                cm = New OleDb.OleDbCommand(strSQL, cn)
                ' This command replaces the earlier one in cm, but it keeps the same transaction.
                cm.Transaction = tran
                cm.Parameters.AddWithValue("?", Me.lblKaiinnNo.Text)
                cm.Parameters.AddWithValue("?", Me.txtSNo.Text)
                cm.Parameters.AddWithValue("?", strDenpyouNen)
                cm.Parameters.AddWithValue("?", Microsoft.VisualBasic.Left(Trim(curTukihi), 2))
                cm.Parameters.AddWithValue("?", Microsoft.VisualBasic.Right(Trim(curTukihi), 2))
                cm.Parameters.AddWithValue("?", strDenpyouNen & Microsoft.VisualBasic.Left(Trim(curTukihi), 2) & Microsoft.VisualBasic.Right(Trim(curTukihi), 2))
                cm.ExecuteNonQuery()

            Next intRow

            ' Commit happens only after every nonzero row has been inserted without error.
            tran.Commit()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnDataInsUp = -1                             'リターンコード(ｴﾗｰ)
            ' Rollback undoes the DELETE and any inserts made so far, so the table keeps its
            ' earlier rows.
            tran.Rollback()
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

            Exit Function
        End Try

        ' Reached only on success; the failure path closes the connection itself before returning
        ' -1.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        fnDataInsUp = 0                                  'リターンコード(正常)

    End Function
#End Region

#Region "科目一覧表作成 SQL発行Function"
    '========================================================================================
    '       関数名      :   fnDispKamokuItiran()
    '       機能        :   MST_KAMOKUから科目を取り出して科目一覧spreadを作成する
    '                       
    '                       返り値      =   0   : 正常終了
    '                                       -1  :　EXCEPTION ERROR
    '----------------------------------------------------------------------------------------
    Public Function fnDispKamokuItiran(ByVal spItiran As SheetView) As Integer

        ' Returns -1 only when opening the connection or running the query fails. The caller
        ' passes the sheet to fill in spItiran.
        Dim strSQL As String                    'SQL文
        Dim cn As New OleDb.OleDbConnection     'ｺﾈｸｼｮﾝｵﾌﾞｼﾞｪｸﾄ
        Dim cm As System.Data.OleDb.OleDbCommand    'ｺﾏﾝﾄﾞｵﾌﾞｼﾞｪｸﾄ
        Dim dr As System.Data.OleDb.OleDbDataReader

        cn.ConnectionString = _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        ' These resets act on sheet 0 of sprdKamokuItiran, while the rows below are written to
        ' spItiran; the layout works in columns of this many rows.
        sprdKamokuItiran.Sheets(0).RowCount = 10                    '行数
        sprdKamokuItiran.Sheets(0).ColumnCount = 1                  '列数

        'SELECT処理
        strSQL = ""
        strSQL = strSQL + "Select "
        strSQL = strSQL + "MKAMOKU_CD,"
        strSQL = strSQL + "KAMOKU_CD,"
        strSQL = strSQL + "HOJYO_CD,"
        strSQL = strSQL + "KAMOKU_NAME,"
        strSQL = strSQL + "KAMOKU_HOJYO,"
        strSQL = strSQL + "KAMOKU_YOBI4"
        strSQL = strSQL + " From MST_KAMOKU"
        strSQL = strSQL & " Where KAIINN_NO = ?"
        strSQL = strSQL & " And KAIINN_SNO = ?"
        ' Only accounts with a nonzero KAMOKU_YOBI4 group and a zero KAMOKU_YOBI5 are listed.
        strSQL = strSQL + " And KAMOKU_YOBI4 <> 0"
        strSQL = strSQL + " And KAMOKU_YOBI5 = 0 "
        ' Rows are ordered by main code first, so the group value can change back and forth. A
        ' heading is drawn again each time it differs from the previous row's group.
        strSQL = strSQL & " ORDER BY MKAMOKU_CD,KAMOKU_YOBI4"

        Try
            cn.Open()
            cm = New OleDb.OleDbCommand(strSQL, cn)
            cm.Parameters.AddWithValue("?", Me.lblKaiinnNo.Text)
            cm.Parameters.AddWithValue("?", Me.txtSNo.Text)
            ' The reader stays open while the loop reads it, and closing the connection at the end
            ' ends it.
            dr = cm.ExecuteReader()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            fnDispKamokuItiran = -1
            Exit Function
        End Try

        '================ MST_KAMOKU の全てのデータを取り出す
        Dim curRowCounter As Integer
        Dim curColCounter As Integer
        Dim strKamoku As String
        Dim strHojyo As String
        Dim strKamokuKita As String
        Dim KakomiNo As Integer = -1

        ' Both counters are 1-based, which is why every cell index below subtracts 1.
        curRowCounter = 1           '行番号カウンタ
        curColCounter = 1           '列番号カウンタ


        Do While dr.Read()
            ' When the current column is full, a new 120-wide column is added and writing goes
            ' back to its top row.
            If curRowCounter > spItiran.RowCount Then
                curColCounter = curColCounter + 1
                spItiran.ColumnCount = spItiran.ColumnCount + 1
                spItiran.Columns(spItiran.ColumnCount - 1).Width = 120
                curRowCounter = 1
            End If

            ' 表題を入れる
            If KakomiNo <> CInt(NCK(dr("KAMOKU_YOBI4").ToString, "0")) Then
                ' Groups 1 to 5 get a heading text. Any other group value still gets a colored
                ' cell, only with no text in it.
                Select Case (CInt(NCK(dr("KAMOKU_YOBI4").ToString, "0")))
                    Case 1
                        spItiran.Cells(curRowCounter - 1, curColCounter - 1).Value = "【売上･仕入】"
                    Case 2
                        spItiran.Cells(curRowCounter - 1, curColCounter - 1).Value = "【経費】"
                    Case 3
                        spItiran.Cells(curRowCounter - 1, curColCounter - 1).Value = "【引当金など】"
                    Case 4
                        spItiran.Cells(curRowCounter - 1, curColCounter - 1).Value = "【資産】"
                    Case 5
                        spItiran.Cells(curRowCounter - 1, curColCounter - 1).Value = "【負債】"
                End Select
                spItiran.Cells(curRowCounter - 1, curColCounter - 1).BackColor = Color.Teal
                spItiran.Cells(curRowCounter - 1, curColCounter - 1).ForeColor = Color.White
                spItiran.Cells(curRowCounter - 1, curColCounter - 1).VerticalAlignment = CellVerticalAlignment.Center

                ' A heading takes up a row of its own, so the account written next goes below it.
                curRowCounter = curRowCounter + 1
                KakomiNo = CInt(NCK(dr("KAMOKU_YOBI4").ToString, "0"))
            End If

            ' Label example: KAMOKU_CD "12" with HOJYO_CD "3" gives "1203"; with HOJYO_CD 0 it
            ' gives "12" plus two spaces, which keeps the labels the same width.
            strKamoku = NCK(dr("KAMOKU_CD").ToString, "0")
            strHojyo = NCK(dr("HOJYO_CD").ToString, "0")

            If NCK(dr("HOJYO_CD").ToString, "0") <> "0" Then
                strKamoku = strKamoku & Format(CInt(strHojyo), "00")
            Else
                strKamoku = strKamoku + "  "
            End If

            '科目名を取り出す
            strKamokuKita = NCK(dr("KAMOKU_NAME").ToString, "")
            ' Accounts with a blank name take no row, though their heading may already have been
            ' drawn.
            If Trim(strKamokuKita) <> "" Then
                ' The column is checked again here, because a heading just written may have filled
                ' its last row.
                If curRowCounter > spItiran.RowCount Then
                    curColCounter = curColCounter + 1
                    spItiran.ColumnCount = spItiran.ColumnCount + 1
                    spItiran.Columns(spItiran.ColumnCount - 1).Width = 120
                    curRowCounter = 1
                End If
                spItiran.Cells(curRowCounter - 1, curColCounter - 1).Value = strKamoku & "： " & strKamokuKita

                curRowCounter = curRowCounter + 1
            End If

        Loop

        ' On success the connection is closed here, after the reader has been read to the end.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        fnDispKamokuItiran = 0              'リターンコード(正常)

    End Function
#End Region


End Class

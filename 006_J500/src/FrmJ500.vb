' Prints or previews a general ledger or subsidiary ledger for one member branch number, over a
' month/day range and an account range. The print and preview buttons validate and normalize the
' inputs first. fnReportControl then empties the Rep_02 work table and sets kamoku_flg from the
' ledger radio button. Inside one transaction, fnReportDataInsert fills Rep_02 before the Rep_02
' report is run. fnReportDataInsert reads journal lines from the query built by fnDataSelect_Sql
' in break-key order, writes one detail row per line and adds a month-total row and a cumulative
' row at each account or fiscal-month break, numbering every row with one shared counter. The
' branch-number box and the radio buttons reload the account combo boxes, while the shared
' objKaiinn supplies member settings and objKamoku.ZanKubun decides the sign of each balance
' movement.
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Globalization
Public Class FrmJ500

    '元帳の指定から使用するデータセット
    Public spubYear As Int32
    ''' <summary>
    ''' Set to 1 when the main ledger radio button is checked and 0 otherwise. fnReportControl sets
    ''' it before fnReportDataInsert runs. fnDataSelect_Sql reads it for the ORDER BY and the insert
    ''' loop reads it for the break key, so both must see the same value for each account group to
    ''' stay contiguous.
    ''' </summary>
    Public kamoku_flg As Integer

    ''' <summary>
    ''' Copies the reader's current row into wReportData, which fnReportDataInsert then hands to
    ''' every insert helper for detail rows and total rows alike. Numeric columns go through NCK
    ''' with "0" and text columns additionally through VC2, because all of these values are later
    ''' concatenated into INSERT text.
    ''' </summary>
    Public Function fnSetReportData(ByRef wReader As OleDb.OleDbDataReader, ByRef wReportData As clsJ500_fnReportDataInsert) As Integer
        wReportData.KAIINN_NO = NCK(wReader.Item("KAIINN_NO").ToString, "0")
        wReportData.KAIINN_SNO = NCK(wReader.Item("KAIINN_SNO").ToString, "0")
        wReportData.DENPYO_NEN = NCK(wReader.Item("DENPYO_NEN").ToString, "0")
        wReportData.DENPYO_TUKI = NCK(wReader.Item("DENPYO_TUKI").ToString, "0")
        wReportData.DENPYO_HI = NCK(wReader.Item("DENPYO_HI").ToString, "0")
        wReportData.DENPYO_DATE = NCK(wReader.Item("DENPYO_DATE").ToString, "0")
        wReportData.KAIINN_SYOUGOU = VC2(NCK(wReader.Item("KAIINN_SYOUGOU").ToString, ""))
        wReportData.KAMOKU_CD = NCK(wReader.Item("KAMOKU_CD").ToString, "0")
        wReportData.HOJYO_CD = NCK(wReader.Item("HOJYO_CD").ToString, "0")
        wReportData.MKAMOKU_CD = NCK(wReader.Item("MKAMOKU_CD").ToString, "0")
        wReportData.KAMOKU_NAMEC = VC2(NCK(wReader.Item("KAMOKU_NAMEC").ToString, ""))
        wReportData.DENPYO_TEKIYOU = VC2(NCK(wReader.Item("DENPYO_TEKIYOU").ToString, ""))
        ' Padding to four digits lets fnReportDataInsert_Normal compare this code as a string with
        ' the four-digit mki_now key; a stored 101 becomes "0101" and matches "0101".
        wReportData.KARI_MKAMOKU_CD = Format(CInt(NCK(wReader.Item("KARI_MKAMOKU_CD").ToString, "0")), "0000")
        wReportData.KAMOKU_NAMEA = VC2(NCK(wReader.Item("KAMOKU_NAMEA").ToString, ""))
        wReportData.KAMOKU_NAMEB = VC2(NCK(wReader.Item("KAMOKU_NAMEB").ToString, ""))
        wReportData.DENPYO_KINGAKU = NCK(wReader.Item("DENPYO_KINGAKU").ToString, "0")
        wReportData.KAIINN_ZEIKUBUN = NCK(wReader.Item("KAIINN_ZEIKUBUN").ToString, "0")
        wReportData.ZEI_KUBUN_CD = NCK(wReader.Item("ZEI_KUBUN_CD").ToString, "0")
        wReportData.ZEI_KUBUN = VC2(NCK(wReader.Item("ZEI_KUBUN").ToString, "0"))
    End Function

    ''' <summary>
    ''' Turns a typed month/day into MM/DD text. It prefixes the year from fnApp_ConvNen and keeps
    ''' characters 6 to 10 when the result parses as a date. Blank or unparsable input is returned
    ''' unchanged, so the box keeps what the user typed. With a four-character year, "401" becomes
    ''' "0401", then year/04/01, and "04/01" is returned.
    ''' </summary>
    Public Function fnTukihi_LostFocus(ByVal workTxt As String) As String
        Dim w_i As Integer
        Dim w_nen As String
        Dim w_txt As String = workTxt
        Dim w_datetxt As String()

        If Trim(workTxt) <> "" Then
            w_nen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, workTxt)

            '月日の入力チェック
            w_i = InStr(1, workTxt, "/", 0)
            ' Digit-only input is zero-padded to four places and read as MMDD, so "1231" and "401"
            ' both work. Slashed input is used as typed, so "4/1" comes back as "4/1", because Mid
            ' returns whatever follows the year and the slash.
            If w_i = 0 Then
                w_txt = Format(CInt(workTxt), "0000")
                w_datetxt = {w_nen, "/", Microsoft.VisualBasic.Left(w_txt, 2), "/", Microsoft.VisualBasic.Right(w_txt, 2)}
                w_txt = String.Concat(w_datetxt)
            Else
                w_txt = w_nen & "/" & workTxt
            End If

            '日付変換チェック
            If IsDate(w_txt) = True Then
                Return Mid(w_txt, 6, 5)
            End If
        End If

        Return workTxt

    End Function
    ''' <summary>
    ''' Runs one print job. It clears Rep_02, fills it inside a transaction on cnInsert and runs the
    ''' report only after the commit. An idx of 0 sends the report straight to the printer; any
    ''' other value shows it in FrmPreview as a modal dialog.
    ''' </summary>
    Private Sub fnReportControl(ByVal idx As Integer)
        Dim cnInsert As New Data.OleDb.OleDbConnection
        Dim tran As OleDb.OleDbTransaction
        Dim wCount As Integer


        cnInsert.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        'ReportDataテーブルクリア
        wCount = fnReportDataDelete()
        ' A failed delete has already shown its own message, so the job stops here before cnInsert
        ' is opened.
        If wCount <> 0 Then
            Exit Sub
        End If

        '科目フラグセット
        If rdoMototyou.Checked = True Then
            '元帳（科目）
            kamoku_flg = 1
        Else
            '補助元帳（補助科目）
            kamoku_flg = 0
        End If


        'ReportDataテーブルセット
        cnInsert.Open()
        ' The kamoku_flg value set just above must already be in place, because the SQL ordering
        ' and the break key inside fnReportDataInsert both read it.
        tran = cnInsert.BeginTransaction()
        wCount = fnReportDataInsert(cnInsert, tran)
        ' Every insert shares this transaction, so any non-zero result rolls back all rows written
        ' so far and no report is produced. That includes 1 for an empty selection.
        If wCount <> 0 Then
            tran.Rollback()
            If cnInsert.State = ConnectionState.Open Then
                cnInsert.Close()
            End If
            Exit Sub
        End If
        tran.Commit()

        If cnInsert.State = ConnectionState.Open Then
            cnInsert.Close()
        End If


        'レポートプレビュー
        Dim rpt_02 As New Rep_02

        rpt_02 = New Rep_02

        ' On the direct path the document is generated and printed without opening the preview. On
        ' the other path the generated document goes to FrmPreview's viewer, and ShowDialog blocks
        ' until the preview is closed.
        If idx = 0 Then
            'ダイレクト印字
            rpt_02.Run(False)
            rpt_02.Document.Print(False, False, False)
        Else
            rpt_02.Run()

            FrmPreview.ARViewer1.Document = rpt_02.Document
            FrmPreview.Refresh()
            FrmPreview.ShowDialog()
        End If
        ' Dispose runs on both paths, only after printing or the preview dialog has finished.
        rpt_02.Dispose()
        rpt_02 = Nothing
    End Sub

    ''' <summary>
    ''' Empties the Rep_02 work table on its own connection, outside the insert transaction. It
    ''' returns 0 on success and -1 after showing the error, and fnReportControl stops before any
    ''' insert when it gets -1.
    ''' </summary>
    Public Function fnReportDataDelete() As Integer

        Dim cnDelete As New Data.OleDb.OleDbConnection
        Dim cmd As New Data.OleDb.OleDbCommand
        Dim strSQl As String = ""

        strSQl = strSQl & "Delete From Rep_02"
        Try
            cnDelete.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"
            cnDelete.Open()
            'DBから読み込み
            cmd = New OleDb.OleDbCommand(strSQl, cnDelete)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnDelete.State = ConnectionState.Open Then
                cnDelete.Close()
            End If
            Return -1
        End Try

        '# 終了
        cnDelete.Close()
        Return 0

    End Function
    ''' <summary>
    ''' Fills Rep_02 for the current screen through cnUpdate and tran. It inserts a detail row for
    ''' each journal line, a month-total row (KFLG 2) and a cumulative row (KFLG 3) whenever the
    ''' account key or the fiscal month changes, and the same pair once more after the last line. It
    ''' returns 0 on success, 1 when the selection is empty and -1 on any failure; the caller rolls
    ''' back on any non-zero value. The reading connection cn is separate from cnUpdate and is
    ''' closed on the normal path.
    ''' </summary>
    Public Function fnReportDataInsert(ByVal cnUpdate As Data.OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction) As Integer
        Dim cn As New Data.OleDb.OleDbConnection
        Dim cmd As Data.OleDb.OleDbCommand
        Dim wReader As OleDb.OleDbDataReader
        Dim wzangaku As Decimal
        Dim wlr As Decimal
        Dim wflg As Boolean
        Dim wKaikeiTuki As Integer
        Dim wCount As Integer
        Dim GengouAryY() As String = {"明治", "大正", "昭和", "平成", "令和", "＊＊", "＊＊"}
        Dim GouEndX As Integer
        Dim wTNengou As String
        Dim wKaisiNen As String
        Dim wSwf As String
        Dim wSwt As String
        Dim wSnengou As String
        Dim strAgo As String
        Dim w_datetxt As String
        Dim wTdate As Date
        Dim wJPCal As New JapaneseCalendar()
        Dim savKey As String
        Dim ReportData As clsJ500_fnReportDataInsert
        Dim mki_now As String
        Dim wkeycode As String
        Dim wkeytuki As String
        Dim wkeyhi As String
        ' Holds fnApp_KaikeiNen's result for the row that opened the current group. It is passed
        ' to fnApp_ZenKei2 together with savmktuki, the matching fnApp_KaikeiTuki value, when the
        ' group's totals are written.
        Dim savTuki As Decimal
        Dim savmktuki As Integer
        ' Running balance for the current account key. It is reset to the opening amount at each
        ' key change and carried across month breaks, because fnReportDataInsert_Normal updates it
        ' by reference.
        Dim savZan As Decimal


        ' The total rows print whatever these hold after fnApp_ZenKei2: the first goes into the
        ' NYUUKIN column and the second into the SYUKKINN column of both the month and the
        ' cumulative rows.
        Dim wKarikei1 As Decimal
        Dim wRuikei1 As Decimal
        Dim savKarikei1 As Decimal
        Dim savRuikei1 As Decimal

        '枝番チェック
        wCount = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSno.Text)
        ' fnApp_GetKaiinnInfo runs for the branch number in txtSno before anything is read. A
        ' non-zero result returns -1 while the caller's transaction is still empty.
        If wCount <> 0 Then
            MessageBox.Show("指定した枝番はありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSno.Focus()
            Return -1
        End If

        '会計開始日　西暦への変換
        '（年）
        wKaisiNen = spubYear & Format(objKaiinn.Kisyunbi, "0000")

        '開始月日　月日チェック
        w_datetxt = Trim(txtKaisiTukihi.Text)
        ' wKaisiNen, built just above, is spubYear followed by the four-digit Kisyunbi. wSwf and
        ' wSwt are built as the fnApp_ConvNen year followed by the first two and last two
        ' characters of each box, which relies on cmdPrint_Click having rewritten the boxes as
        ' MM/dd. With year Y and "04/01", wSwf is Y followed by 0401, and the query compares it
        ' directly with DENPYO_DATE.
        wTNengou = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, w_datetxt)
        wSwf = wTNengou & Microsoft.VisualBasic.Left(Trim(txtKaisiTukihi.Text), 2)
        wSwf = wSwf & Microsoft.VisualBasic.Right(Trim(txtKaisiTukihi.Text), 2)
        '終了月日　月日チェック
        w_datetxt = Trim(txtSyuuryouTukihi.Text)
        wTNengou = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, w_datetxt)
        wSwt = wTNengou & Microsoft.VisualBasic.Left(Trim(txtSyuuryouTukihi.Text), 2)
        wSwt = wSwt & Microsoft.VisualBasic.Right(Trim(txtSyuuryouTukihi.Text), 2)

        ' GouEndX is the month part of the four-digit Kisyunbi; 401 gives "0401" and month 4. The
        ' first day of that month in spubYear selects the Japanese era used for the heading text.
        GouEndX = CInt(Microsoft.VisualBasic.Left(Trim(Format(objKaiinn.Kisyunbi, "0000")), 2))

        wTdate = New Date(spubYear, GouEndX, 1)

        ' JapaneseCalendar numbers its eras from 1, so wEra - 1 indexes the era-name table above.
        ' The rebuilt array joins into era name, two-digit era year, then Kisyunbi's month and day
        ' with their kanji units. The insert helpers take characters 3 and 4 as the DENPYO_NEN
        ' value and the first two characters as NENGOU, so both depend on every era name being two
        ' characters long.
        Dim wEra As Integer = wJPCal.GetEra(wTdate)
        GengouAryY = {GengouAryY(wEra - 1), _
                       wJPCal.GetYear(wTdate).ToString("00"), "年", _
                      Microsoft.VisualBasic.Left(Trim(Format(objKaiinn.Kisyunbi, "0000")), 2), "月", _
                      Microsoft.VisualBasic.Right(Trim(objKaiinn.Kisyunbi), 2), "日"}
        wSnengou = String.Concat(GengouAryY)

        '印刷対象データ抽出（SQL）
        strAgo = fnDataSelect_Sql(wSwf, wSwt)

        'Data Readerオブジェクトを作成
        Try
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"
            cn.Open()
            cmd = New OleDb.OleDbCommand(strAgo, cn)
            wReader = cmd.ExecuteReader()

            '読込レコード確認
            If wReader.Read() = False Then
                Beep()
                MessageBox.Show("印字対象データはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Return -1
        End Try

        ' wlr numbers every inserted row in output order, starting at 1, and is shared by detail
        ' and total rows. A key with three detail rows in one month gets 1, 2 and 3, then 4 for
        ' the month total and 5 for the cumulative row; the next group continues at 6.
        wlr = 1
        wflg = True
        ReportData = New clsJ500_fnReportDataInsert

        ' An empty savKey means no group is open yet, so the first row opens a group without
        ' writing any totals.
        savKey = ""

        wTNengou = Format(CDec(NCK(wReader.Item("DENPYO_NEN").ToString, "0")), "0000")
        wkeytuki = Format(CInt(NCK(wReader.Item("DENPYO_TUKI").ToString, "0")), "00")
        wkeyhi = Format(CInt(NCK(wReader.Item("DENPYO_HI").ToString, "0")), "00")

        ' These two values are seeded from the first row. The break branch overwrites them again,
        ' and the first row always enters that branch because savKey is still empty.
        savTuki = fnApp_KaikeiNen(CInt(wTNengou), CInt(wkeytuki), CInt(wkeyhi))

        savmktuki = fnApp_KaikeiTuki(CInt(wTNengou), CInt(wkeytuki), CInt(wkeyhi))


        Do While wflg

            ' The break key follows kamoku_flg: the two-digit KAMOKU_CD for the main ledger and
            ' the four-digit MKAMOKU_CD otherwise, matching the ORDER BY in fnDataSelect_Sql.
            ' mki_now is always the four-digit MKAMOKU_CD, because the debit/credit test in
            ' fnReportDataInsert_Normal compares against it.
            If kamoku_flg = 1 Then
                wkeycode = Format(CInt(NCK(wReader.Item("KAMOKU_CD").ToString, "0")), "00")
            Else
                wkeycode = Format(CInt(NCK(wReader.Item("MKAMOKU_CD").ToString, "0")), "0000")
            End If
            mki_now = Format(CInt(NCK(wReader.Item("MKAMOKU_CD").ToString, "0")), "0000")

            wTNengou = Format(CDec(NCK(wReader.Item("DENPYO_NEN").ToString, "0")), "0000")
            wkeytuki = Format(CInt(NCK(wReader.Item("DENPYO_TUKI").ToString, "0")), "00")
            wkeyhi = Format(CInt(NCK(wReader.Item("DENPYO_HI").ToString, "0")), "00")

            ' wKaikeiTuki is this row's fiscal month. A change from savmktuki closes the group
            ' even when the account key is unchanged.
            wKaikeiTuki = fnApp_KaikeiTuki(CInt(wTNengou), CInt(wkeytuki), CInt(wkeyhi))


            '*******科目ブレイクするとき*************
            If Trim(savKey) <> Trim(wkeycode) Or savmktuki <> wKaikeiTuki Then
                ' The totals belong to the group that just ended. ReportData still holds that
                ' group's last detail row at this point, because fnSetReportData for the current
                ' row runs only after this block. The total rows therefore carry the previous
                ' group's codes, names and dates.
                If savKey <> "" Then
                    '前計、累計セット
                    wCount = fnApp_ZenKei2(savKey, CInt(savTuki), savmktuki, wSwf, wSwt, wKarikei1, wRuikei1, 1, kamoku_flg)
                    If wCount <> 0 Then
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                    '月計出力
                    wCount = fnReportDataInsert_Total_Tuki(cnUpdate, tran, ReportData, 2, wlr, wSnengou, savZan, wzangaku, savmktuki, wKarikei1, wRuikei1)
                    If wCount <> 0 Then
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                    wlr = wlr + 1
                    wCount = fnApp_ZenKei2(savKey, CInt(savTuki), savmktuki, wSwf, wSwt, wKarikei1, wRuikei1, 0, kamoku_flg)
                    If wCount <> 0 Then
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                    '累計出力
                    wCount = fnReportDataInsert_Total_Ruikei(cnUpdate, tran, ReportData, 3, wlr, wSnengou, savZan, wzangaku, savmktuki, wKarikei1, wRuikei1)
                    If wCount <> 0 Then
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                    wlr = wlr + 1
                End If


                ' Only an account change fetches a new opening amount. fnApp_ZenZan2 gets the new
                ' key, wSwf, wKaisiNen and cmbInput's index, and savZan is reset to the wzangaku
                ' it leaves. A month-only break keeps savZan, so the balance runs on across the
                ' months of one account.
                If Trim(savKey) <> Trim(wkeycode) Then
                    savKey = wkeycode
                    '開始現在額
                    wCount = fnApp_ZenZan2(objKaiinn.KaiinnSno, wkeycode, wSwf, wKaisiNen, savRuikei1, savKarikei1, wzangaku, kamoku_flg, cmbInput.SelectedIndex)
                    If wCount <> 0 Then
                        Return -1
                    End If

                    savZan = wzangaku
                End If

                ' The group's fiscal year and month come from the row that opens the group, and
                ' they are used for the totals written at the next break.
                wTNengou = Format(CDec(NCK(wReader.Item("DENPYO_NEN").ToString, "0")), "0000")
                wkeytuki = Format(CInt(NCK(wReader.Item("DENPYO_TUKI").ToString, "0")), "00")
                wkeyhi = Format(CInt(NCK(wReader.Item("DENPYO_HI").ToString, "0")), "00")

                savTuki = fnApp_KaikeiNen(CInt(wTNengou), CInt(wkeytuki), CInt(wkeyhi))

                savmktuki = fnApp_KaikeiTuki(CInt(wTNengou), CInt(wkeytuki), CInt(wkeyhi))
            End If


            'データセット
            wCount = fnSetReportData(wReader, ReportData)
            If wCount <> 0 Then
                Return -1
            End If

            ' The reader advances before the detail insert because ReportData already holds the
            ' current row. A False result ends the loop right after this row is written, and the
            ' last group's totals are written after the loop.
            wflg = wReader.Read

            '一般（明細行）
            wCount = fnReportDataInsert_Normal(cnUpdate, tran, ReportData, 0, wlr, wSnengou, savZan, wzangaku, mki_now)
            If wCount <> 0 Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Return -1
            End If
            wlr = wlr + 1
        Loop

        ' The loop ends without a break for the last group, so its month and cumulative rows are
        ' written here in the same order as inside the loop. savKey is never empty here, because
        ' at least one row was read.
        wCount = fnApp_ZenKei2(savKey, CInt(savTuki), savmktuki, wSwf, wSwt, wKarikei1, wRuikei1, 1, kamoku_flg)
        If wCount <> 0 Then
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Return -1
        End If

        '月計出力
        wCount = fnReportDataInsert_Total_Tuki(cnUpdate, tran, ReportData, 2, wlr, wSnengou, savZan, wzangaku, savmktuki, wKarikei1, wRuikei1)
        If wCount <> 0 Then
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Return -1
        End If

        wlr = wlr + 1

        wCount = fnApp_ZenKei2(savKey, CInt(savTuki), savmktuki, wSwf, wSwt, wKarikei1, wRuikei1, 0, kamoku_flg)
        If wCount <> 0 Then
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Return -1
        End If

        '累計出力
        wCount = fnReportDataInsert_Total_Ruikei(cnUpdate, tran, ReportData, 3, wlr, wSnengou, savZan, wzangaku, savmktuki, wKarikei1, wRuikei1)
        If wCount <> 0 Then
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Return -1
        End If

        cn.Close()
        Return 0


    End Function
    ''' <summary>
    ''' Builds the Jet SQL that lists the journal lines touching any account in the selected range
    ''' for the current member and branch. E is the target account, A the journal, B and C the debit
    ''' and credit account names, D the member and F the tax class. A line is kept when E matches
    ''' either its debit or its credit main code, so a line with both sides in range appears once
    ''' under each of those accounts.
    ''' </summary>
    Public Function fnDataSelect_Sql(ByVal swf As String, ByVal swt As String) As String

        'レポート用データを取得
        '1.会員別枝番で、開始月日初日だが　開始月日をいれる
        '2.年を超える会計の月日整理する
        '3.月日順　科目コード順　伝票初期値　伝票SYLから取得する
        Dim strSQL As String = ""
        strSQL = strSQL & "Select "
        strSQL = strSQL & "E.MKAMOKU_CD,"        '主勘定科目コード
        strSQL = strSQL & "E.KAMOKU_CD,"         '科目コード
        strSQL = strSQL & "E.HOJYO_CD,"          '補助科目コード
        strSQL = strSQL & "E.KAMOKU_NAME AS KAMOKU_NAMEC,"
        strSQL = strSQL & "A.KAIINN_NO,"        '会員番号
        strSQL = strSQL & "A.KAIINN_SNO,"       '枝番
        strSQL = strSQL & "A.DENPYO_NEN,"       '伝票年度
        strSQL = strSQL & "A.DENPYO_TUKI,"      '伝票月度
        strSQL = strSQL & "A.DENPYO_HI,"        '伝票日付
        strSQL = strSQL & "A.DENPYO_DATE,"        '伝票日付
        strSQL = strSQL & "A.DENPYO_SYL,"       '伝票初期値
        strSQL = strSQL & "A.KARI_MKAMOKU_CD,"  '借方主科目コード
        strSQL = strSQL & "A.KARI_KAMOKU_CD,"   '借方科目コード
        strSQL = strSQL & "A.KARI_HOJYO_CD,"    '借方補助科目コード
        strSQL = strSQL & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        strSQL = strSQL & "A.KASI_MKAMOKU_CD,"  '貸方主科目コード
        strSQL = strSQL & "A.KASI_KAMOKU_CD,"   '貸方科目コード
        strSQL = strSQL & "A.KASI_HOJYO_CD,"    '貸方補助科目コード
        strSQL = strSQL & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        strSQL = strSQL & "A.DENPYO_KINGAKU,"   '伝票金額
        strSQL = strSQL & "A.DENPYO_TEKIYOU,"  '摘要
        strSQL = strSQL & "A.ZEI_KUBUN_CD,"   '消費税区分
        strSQL = strSQL & "D.KAIINN_SYOUGOU,"
        strSQL = strSQL & "D.KAIINN_ZEIKUBUN,"
        strSQL = strSQL & "F.ZEI_KUBUN"
        strSQL = strSQL & " From " & "DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_KAIINN D,MST_KAMOKU E,MST_ZEIKUBUN F"
        strSQL = strSQL & " Where " & "E.KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And " & "E.KAIINN_SNO = " & objKaiinn.KaiinnSno

        '****************ﾊﾞｰｼﾞｮﾝ５用検索文******************
        strSQL = strSQL & " And " & "E.KAMOKU_YOBI5 = 0"

        ' When objKaiinn.Out is 0, KAMOKU_CD 98 is excluded from the selection.
        If objKaiinn.Out = 0 Then
            strSQL = strSQL & " And " & "E.KAMOKU_CD <> 98"
        End If

        ' In the subsidiary mode, a start text longer than two characters, such as a "code(name)"
        ' item, is cut to four characters and compared with MKAMOKU_CD. A start text of one or two
        ' characters is compared with KAMOKU_CD instead. The main ledger always compares the first
        ' two characters with KAMOKU_CD. StrConv with Narrow turns full-width digits into
        ' half-width ones before they enter the SQL text.
        If rdoHojyoMototyou.Checked = True Then
            '補助元帳
            If Len(Trim(cmbKaisiKamoku.Text)) > 2 Then
                strSQL = strSQL & " And " & "E.MKAMOKU_CD >= " & StrConv(Microsoft.VisualBasic.Left(Trim(cmbKaisiKamoku.Text), 4), VbStrConv.Narrow, 0)
            Else
                strSQL = strSQL & " And " & "E.KAMOKU_CD >= " & StrConv(Trim(cmbKaisiKamoku.Text), VbStrConv.Narrow, 0)
            End If
        Else
            '元帳（科目）
            strSQL = strSQL & " And " & "E.KAMOKU_CD >= " & StrConv(Microsoft.VisualBasic.Left(Trim(cmbKaisiKamoku.Text), 2), VbStrConv.Narrow, 0)
        End If

        ' The end of the account range follows the same length rules as the start.
        If rdoHojyoMototyou.Checked = True Then
            '補助元帳
            If Len(Trim(cmbSyuuryouKamoku.Text)) > 2 Then
                strSQL = strSQL & " And " & "E.MKAMOKU_CD <= " & StrConv(Microsoft.VisualBasic.Left(Trim(cmbSyuuryouKamoku.Text), 4), VbStrConv.Narrow, 0)
            Else
                strSQL = strSQL & " And " & "E.KAMOKU_CD <= " & StrConv(Trim(cmbSyuuryouKamoku.Text), VbStrConv.Narrow, 0)
            End If
        Else
            '元帳
            strSQL = strSQL & " And " & "E.KAMOKU_CD <= " & StrConv(Microsoft.VisualBasic.Left(Trim(cmbSyuuryouKamoku.Text), 2), VbStrConv.Narrow, 0)
        End If

        ' Only the subsidiary mode filters on HOJYO_CD. In the main ledger, lines on any E row
        ' with a matching KAMOKU_CD fall into that KAMOKU_CD group.
        If rdoHojyoMototyou.Checked = True Then
            '補助元帳の場合、補助CD<> 0 で抽出
            strSQL = strSQL & " And " & "E.HOJYO_CD <> 0 "
        End If
        strSQL = strSQL & " And " & "E.KAIINN_NO = D.KAIINN_NO"
        strSQL = strSQL & " And " & "E.KAIINN_SNO = D.KAIINN_SNO"
        strSQL = strSQL & " And " & "E.KAIINN_NO = A.KAIINN_NO"
        strSQL = strSQL & " And " & "E.KAIINN_SNO = A.KAIINN_SNO"
        strSQL = strSQL & " And " & "A.KAIINN_NO = B.KAIINN_NO"
        strSQL = strSQL & " And " & "A.KAIINN_SNO = B.KAIINN_SNO"
        strSQL = strSQL & " And " & "A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        strSQL = strSQL & " And " & "A.KAIINN_NO = C.KAIINN_NO"
        strSQL = strSQL & " And " & "A.KAIINN_SNO = C.KAIINN_SNO"
        strSQL = strSQL & " And " & "A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"


        ' swf and swt are inserted without quotes, so DENPYO_DATE is compared against them as
        ' numbers.
        strSQL = strSQL & " And " & "A.DENPYO_DATE >= " & swf
        strSQL = strSQL & " And " & "A.DENPYO_DATE <= " & swt

        strSQL = strSQL & " And ("
        strSQL = strSQL & "E.MKAMOKU_CD = A.KASI_MKAMOKU_CD"
        strSQL = strSQL & " OR "
        strSQL = strSQL & "E.MKAMOKU_CD = A.KARI_MKAMOKU_CD"
        strSQL = strSQL & ")"

        strSQL = strSQL & " And " & "A.KAIINN_NO = F.KAIINN_NO"
        strSQL = strSQL & " And " & "A.ZEI_KUBUN_CD = F.ZEI_KUBUN_CD"

        strSQL = strSQL & " And " & "D.KAIINN_NO = F.KAIINN_NO"
        strSQL = strSQL & " And " & "D.KAIINN_ZEIKUBUN = F.KAIINN_ZEIKUBUN"

        ' The sort key must equal the break key used in fnReportDataInsert for the same
        ' kamoku_flg. Within each group, DENPYO_DATE and then DENPYO_SYL set the row order, which
        ' is also the order in which the running balance accumulates.
        If kamoku_flg = 1 Then
            '勘定科目順
            strSQL = strSQL & " Order By E.KAMOKU_CD,A.DENPYO_DATE,A.DENPYO_SYL"
        Else
            '補助科目順
            strSQL = strSQL & " Order By E.MKAMOKU_CD,A.DENPYO_DATE,A.DENPYO_SYL"
        End If

        Return strSQL

    End Function
    ''' <summary>
    ''' Inserts one detail row into REP_02 and updates the running balance zan, which is passed by
    ''' reference. The VALUES list is positional and must keep the column order above. DENPYO_NEN
    ''' receives the era year from swnengou rather than the journal's own year, and KAMOKU_HOJYO_CD
    ''' and KAMOKU receive MKAMOKU_CD and KAMOKU_NAMEC. It returns 0, or -1 after showing the
    ''' database error.
    ''' </summary>
    Public Function fnReportDataInsert_Normal(ByVal cnInsert As Data.OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal ReportData As clsJ500_fnReportDataInsert, ByVal rflg As Integer, ByVal wlr As Decimal, ByVal swnengou As String, ByRef zan As Decimal, ByVal lwZangaku As Decimal, ByVal mkamokucd As String) As Integer
        Dim ReportStr As String = ""
        Dim strTekiyou As String
        Dim cmd As Data.OleDb.OleDbCommand
        Dim kari As Decimal
        Dim kasi As Decimal

        ReportStr = ReportStr & "Insert Into REP_02("
        ReportStr = ReportStr & "SYLAL_NO,"
        ReportStr = ReportStr & "KAIINN_NO,"
        ReportStr = ReportStr & "KAIINN_SNO,"
        ReportStr = ReportStr & "DENPYO_NEN,"
        ReportStr = ReportStr & "DENPYO_TUKI,"
        ReportStr = ReportStr & "DENPYO_HI,"
        ReportStr = ReportStr & "DENPYO_DATE,"
        ReportStr = ReportStr & "NENGOU,"
        ReportStr = ReportStr & "SYOUGOU,"
        ReportStr = ReportStr & "KAMOKU_CD,"
        ReportStr = ReportStr & "HOJYO_CD,"
        ReportStr = ReportStr & "KAMOKU_HOJYO_CD,"
        ReportStr = ReportStr & "KAMOKU,"
        ReportStr = ReportStr & "TEKIYOU_NAME,"
        ReportStr = ReportStr & "AITE_NAME,"
        ReportStr = ReportStr & "NYUUKIN,"
        ReportStr = ReportStr & "SYUKKINN,"
        ReportStr = ReportStr & "ZANDAKA,"
        ReportStr = ReportStr & "KURIKOSI,"
        ReportStr = ReportStr & "ZEI_KUBUN,"
        ReportStr = ReportStr & "KFLG"
        ReportStr = ReportStr & ") " & "VALUES" & " ("

        ReportStr = ReportStr & wlr & ","
        ReportStr = ReportStr & ReportData.KAIINN_NO & ","
        ReportStr = ReportStr & ReportData.KAIINN_SNO & ","

        '和暦（年）
        ReportStr = ReportStr & NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        '伝票月度
        ReportStr = ReportStr & ReportData.DENPYO_TUKI & ","
        '伝票日付
        ReportStr = ReportStr & ReportData.DENPYO_HI & ","
        '伝票日付
        ReportStr = ReportStr & ReportData.DENPYO_DATE & ","
        '年号
        ReportStr = ReportStr & VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        '商号名
        ReportStr = ReportStr & ReportData.KAIINN_SYOUGOU & ","
        '科目コード
        ReportStr = ReportStr & ReportData.KAMOKU_CD & ","
        '科目補助コード
        ReportStr = ReportStr & ReportData.HOJYO_CD & ","
        '主勘定科目コード
        ReportStr = ReportStr & ReportData.MKAMOKU_CD & ","
        '科目名称欄
        ReportStr = ReportStr & ReportData.KAMOKU_NAMEC & ","
        '摘要
        ReportStr = ReportStr & ReportData.DENPYO_TEKIYOU & ","
        '******************************************
        '入　金　部
        '******************************************
        '勘定科目名と相手名称を指定する
        '借方主科目コードが対象科目の場合は貸方科目名称を相手名称とする
        If ReportData.KARI_MKAMOKU_CD = mkamokucd Then
            ' Both codes are four-digit strings, so the match is textual. When the target account
            ' is the debit side, the amount goes to NYUUKIN; otherwise it goes to SYUKKINN, with
            ' the debit account's name as the counterpart.
            strTekiyou = ReportData.KAMOKU_NAMEB
            kari = CDec(ReportData.DENPYO_KINGAKU)
            kasi = 0
        Else
            strTekiyou = ReportData.KAMOKU_NAMEA
            kari = 0
            kasi = CDec(ReportData.DENPYO_KINGAKU)
        End If

        ' The sign of the movement depends on objKamoku.ZanKubun at the time of the call. With zan
        ' at 1000 and a debit-side amount of 300, a ZanKubun of 0 gives 1300 and any other value
        ' gives 700.
        If objKamoku.ZanKubun = 0 Then
            zan = zan + kari - kasi
        Else
            zan = zan - kari + kasi
        End If

        '相手名称
        ReportStr = ReportStr & strTekiyou & ","

        '入金
        ReportStr = ReportStr & kari & ","
        '出金
        ReportStr = ReportStr & kasi & ","
        '残高
        ReportStr = ReportStr & zan & ","
        '繰越額
        ReportStr = ReportStr & lwZangaku & ","

        '消費税区分（0の時は　空白　それ以外は表示）

        If CInt(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            ReportStr = ReportStr & "NULL,"
        Else
            ' Even for a taxed member, a line whose ZEI_KUBUN_CD is 0 gets SQL NULL instead of a
            ' tax label.
            If CInt(ReportData.ZEI_KUBUN_CD) = 0 Then
                ReportStr = ReportStr & "NULL,"
            Else
                ReportStr = ReportStr & ReportData.ZEI_KUBUN & ","
            End If

        End If

        ' rflg fills KFLG as the last value, with no trailing comma. fnReportDataInsert passes 0
        ' for detail rows, 2 for month totals and 3 for cumulative rows.
        ReportStr = ReportStr & rflg

        ReportStr = ReportStr & ")"

        '# レコードを追加
        Try
            ' The command must be bound to tran because its connection has an open transaction. An
            ' error is shown here and reported as -1, so fnReportDataInsert stops and the caller
            ' rolls back.
            cmd = New Data.OleDb.OleDbCommand(ReportStr, cnInsert)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try

        Return 0

    End Function
    ''' <summary>
    ''' Writes a month-total row with the same positional columns as a detail row. ReportData
    ''' supplies the codes, names and dates of the group's last detail row. TEKIYOU_NAME gets a
    ''' label built from savTuki, which fnReportDataInsert fills with the fiscal month, so month 4
    ''' gives four spaces then "04月 計". The counterpart is NULL and the caller's two amounts fill
    ''' NYUUKIN and SYUKKINN. zan is taken by value, so the balance is printed but not changed.
    ''' </summary>
    Public Function fnReportDataInsert_Total_Tuki(ByVal cnInsert As Data.OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal ReportData As clsJ500_fnReportDataInsert, ByVal rflg As Integer, ByVal wlr As Decimal, ByVal swnengou As String, ByVal zan As Decimal, ByVal lwZangaku As Decimal, ByVal savTuki As Integer, ByVal lwkarikei1 As Decimal, ByVal lwkasikei1 As Decimal) As Integer
        Dim ReportStr As String = ""
        Dim cmd As Data.OleDb.OleDbCommand

        ReportStr = ReportStr & "Insert Into REP_02("
        ReportStr = ReportStr & "SYLAL_NO,"
        ReportStr = ReportStr & "KAIINN_NO,"
        ReportStr = ReportStr & "KAIINN_SNO,"
        ReportStr = ReportStr & "DENPYO_NEN,"
        ReportStr = ReportStr & "DENPYO_TUKI,"
        ReportStr = ReportStr & "DENPYO_HI,"
        ReportStr = ReportStr & "DENPYO_DATE,"
        ReportStr = ReportStr & "NENGOU,"
        ReportStr = ReportStr & "SYOUGOU,"
        ReportStr = ReportStr & "KAMOKU_CD,"
        ReportStr = ReportStr & "HOJYO_CD,"
        ReportStr = ReportStr & "KAMOKU_HOJYO_CD,"
        ReportStr = ReportStr & "KAMOKU,"
        ReportStr = ReportStr & "TEKIYOU_NAME,"
        ReportStr = ReportStr & "AITE_NAME,"
        ReportStr = ReportStr & "NYUUKIN,"
        ReportStr = ReportStr & "SYUKKINN,"
        ReportStr = ReportStr & "ZANDAKA,"
        ReportStr = ReportStr & "KURIKOSI,"
        ReportStr = ReportStr & "ZEI_KUBUN,"
        ReportStr = ReportStr & "KFLG"
        ReportStr = ReportStr & ") " & "VALUES" & " ("

        ReportStr = ReportStr & wlr & ","
        ReportStr = ReportStr & ReportData.KAIINN_NO & ","
        ReportStr = ReportStr & ReportData.KAIINN_SNO & ","

        '和暦（年）
        ReportStr = ReportStr & NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        '伝票月度
        ReportStr = ReportStr & ReportData.DENPYO_TUKI & ","
        '伝票日付
        ReportStr = ReportStr & ReportData.DENPYO_HI & ","
        '伝票日付
        ReportStr = ReportStr & ReportData.DENPYO_DATE & ","
        '年号
        ReportStr = ReportStr & VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        '商号名
        ReportStr = ReportStr & ReportData.KAIINN_SYOUGOU & ","
        '科目コード
        ReportStr = ReportStr & ReportData.KAMOKU_CD & ","
        '科目補助コード
        ReportStr = ReportStr & ReportData.HOJYO_CD & ","
        '主勘定科目コード
        ReportStr = ReportStr & ReportData.MKAMOKU_CD & ","

        '科目名称欄
        ReportStr = ReportStr & ReportData.KAMOKU_NAMEC & ","
        ' 摘要欄　計
        ReportStr = ReportStr & VC2("    " & Format(savTuki, "00") & "月 計") & ","

        '相手名称
        ReportStr = ReportStr & "NULL,"

        '入金
        ReportStr = ReportStr & lwkarikei1 & ","
        '出金
        ReportStr = ReportStr & lwkasikei1 & ","
        '残高
        ReportStr = ReportStr & zan & ","
        '繰越額
        ReportStr = ReportStr & lwZangaku & ","

        '消費税区分（0の時は　空白　それ以外は表示）

        If CInt(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            ' The tax column follows the same rule as detail rows and uses the last detail row's
            ' codes.
            ReportStr = ReportStr & "NULL,"
        Else
            If CInt(ReportData.ZEI_KUBUN_CD) = 0 Then
                ReportStr = ReportStr & "NULL,"
            Else
                ReportStr = ReportStr & ReportData.ZEI_KUBUN & ","
            End If

        End If

        ReportStr = ReportStr & rflg

        ReportStr = ReportStr & ")"

        '# レコードを追加
        Try
            cmd = New Data.OleDb.OleDbCommand(ReportStr, cnInsert)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try

        Return 0

    End Function
    ''' <summary>
    ''' Writes the cumulative row that follows each month total. It matches
    ''' fnReportDataInsert_Total_Tuki except for the fixed label in TEKIYOU_NAME, so its amounts are
    ''' wKarikei1 and wRuikei1 after fnApp_ZenKei2 ran with 0. A column change has to be made in all
    ''' three insert helpers together, because each one builds the same positional list.
    ''' </summary>
    Public Function fnReportDataInsert_Total_Ruikei(ByVal cnInsert As Data.OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal ReportData As clsJ500_fnReportDataInsert, ByVal rflg As Integer, ByVal wlr As Decimal, ByVal swnengou As String, ByVal zan As Decimal, ByVal lwZangaku As Decimal, ByVal savTuki As Integer, ByVal lwkarikei1 As Decimal, ByVal lwkasikei1 As Decimal) As Integer
        Dim ReportStr As String = ""
        Dim cmd As Data.OleDb.OleDbCommand

        ReportStr = ReportStr & "Insert Into REP_02("
        ReportStr = ReportStr & "SYLAL_NO,"
        ReportStr = ReportStr & "KAIINN_NO,"
        ReportStr = ReportStr & "KAIINN_SNO,"
        ReportStr = ReportStr & "DENPYO_NEN,"
        ReportStr = ReportStr & "DENPYO_TUKI,"
        ReportStr = ReportStr & "DENPYO_HI,"
        ReportStr = ReportStr & "DENPYO_DATE,"
        ReportStr = ReportStr & "NENGOU,"
        ReportStr = ReportStr & "SYOUGOU,"
        ReportStr = ReportStr & "KAMOKU_CD,"
        ReportStr = ReportStr & "HOJYO_CD,"
        ReportStr = ReportStr & "KAMOKU_HOJYO_CD,"
        ReportStr = ReportStr & "KAMOKU,"
        ReportStr = ReportStr & "TEKIYOU_NAME,"
        ReportStr = ReportStr & "AITE_NAME,"
        ReportStr = ReportStr & "NYUUKIN,"
        ReportStr = ReportStr & "SYUKKINN,"
        ReportStr = ReportStr & "ZANDAKA,"
        ReportStr = ReportStr & "KURIKOSI,"
        ReportStr = ReportStr & "ZEI_KUBUN,"
        ReportStr = ReportStr & "KFLG"
        ReportStr = ReportStr & ") " & "VALUES" & " ("

        ReportStr = ReportStr & wlr & ","
        ReportStr = ReportStr & ReportData.KAIINN_NO & ","
        ReportStr = ReportStr & ReportData.KAIINN_SNO & ","

        '和暦（年）
        ReportStr = ReportStr & NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        '伝票月度
        ReportStr = ReportStr & ReportData.DENPYO_TUKI & ","
        '伝票日付
        ReportStr = ReportStr & ReportData.DENPYO_HI & ","
        '伝票日付
        ReportStr = ReportStr & ReportData.DENPYO_DATE & ","
        '年号
        ReportStr = ReportStr & VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        '商号名
        ReportStr = ReportStr & ReportData.KAIINN_SYOUGOU & ","
        '科目コード
        ReportStr = ReportStr & ReportData.KAMOKU_CD & ","
        '科目補助コード
        ReportStr = ReportStr & ReportData.HOJYO_CD & ","
        '主勘定科目コード
        ReportStr = ReportStr & ReportData.MKAMOKU_CD & ","

        '科目名称欄
        ReportStr = ReportStr & ReportData.KAMOKU_NAMEC & ","
        ' 摘要欄　計
        ReportStr = ReportStr & VC2("    累     計") & ","


        '相手名称
        ReportStr = ReportStr & "NULL,"

        '入金
        ReportStr = ReportStr & lwkarikei1 & ","
        '出金
        ReportStr = ReportStr & lwkasikei1 & ","
        '残高
        ReportStr = ReportStr & zan & ","
        '繰越額
        ReportStr = ReportStr & lwZangaku & ","

        '消費税区分（0の時は　空白　それ以外は表示）

        If CInt(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            ReportStr = ReportStr & "NULL,"
        Else
            If CInt(ReportData.ZEI_KUBUN_CD) = 0 Then
                ReportStr = ReportStr & "NULL,"
            Else
                ReportStr = ReportStr & ReportData.ZEI_KUBUN & ","
            End If

        End If

        ReportStr = ReportStr & rflg

        ReportStr = ReportStr & ")"

        '# レコードを追加
        Try
            cmd = New Data.OleDb.OleDbCommand(ReportStr, cnInsert)
            cmd.Transaction = tran
            ' Any failure here also returns -1 and leads to a rollback of the whole job.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Enter moves focus to the next tab stop, wrapping after the last control, and is marked
    ''' handled so that it behaves like Tab across the form.
    ''' </summary>
    Private Sub FrmJ500_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Enter Then

            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Swallows the Enter character that follows the KeyDown above, so no control receives it as
    ''' input.
    ''' </summary>
    Private Sub FrmJ500_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Sets up the form. It centers the window, ends the application if another process with the
    ''' same name is running, creates the shared objKaiinn and objKamoku objects and loads member
    ''' information. It then fills the default date and account ranges. Each early exit uses End, so
    ''' nothing after it runs.
    ''' </summary>
    Private Sub FrmJ500_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cnt As Integer
        Dim saiinoSyuuryou As String

        Me.Text = "青色会計ソフトVer5.0<元帳>"


        '画面中央表示
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
        '画面は通常サイズで表示する
        Me.WindowState = FormWindowState.Normal
        Me.Visible = True

        '既に起動されている場合は、終了する
        Dim ps() As System.Diagnostics.Process
        'このアプリケーションのプロセスを調べる
        ps = System.Diagnostics.Process.GetProcessesByName( _
            System.Diagnostics.Process.GetCurrentProcess.ProcessName)
        'プロセスが2つ以上あれば、すでに起動していると判断する
        If 1 < ps.Length Then
            '既に起動していると判断する
            Beep()
            ' The count by process name includes this process, so more than one entry means
            ' another copy is running.
            MessageBox.Show("アプリケーションは既に起動されています。", _
                "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            '終了する
            End
        End If

        Cursor = Cursors.WaitCursor

        objKaiinn = New clsKaiinn
        objKamoku = New clsKamoku
        cnt = fnApp_GetKaiinnInfo("", "")

        Cursor = Cursors.Default

        ' A result of 1 is reported as no configured member before ending. Any other non-zero
        ' result ends the application without a message.
        If cnt = 1 Then
            Beep()
            MessageBox.Show("対象会員が設定されていません。", _
                "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End
        ElseIf cnt <> 0 Then
            End
        End If


        ' The start box gets Kisyunbi as MM/DD. The end box takes characters 5 and 6 and the last
        ' two characters of fnApp_KaikeiLastDate's result, so an eight-character YYYYMMDD value
        ' appears as MM/DD. Setting cmbInput to its first entry afterwards raises
        ' cmbInput_SelectedIndexChanged when the index changes, and that handler sets spubYear to
        ' the same year.
        spubYear = objKaiinn.Nen
        txtKaisiTukihi.Text = Microsoft.VisualBasic.Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & "/" & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        saiinoSyuuryou = fnApp_KaikeiLastDate(spubYear)
        txtSyuuryouTukihi.Text = Mid(saiinoSyuuryou, 5, 2) & "/" & Microsoft.VisualBasic.Right(saiinoSyuuryou, 2)

        '対象年号
        cmbInput.SelectedIndex = 0

        '初期表示（開始科目・終了科目）
        cmbKaisiKamoku.Text = "12"
        cmbSyuuryouKamoku.Text = "88"

        lblSyougou.Text = ""
        ' The account lists stay empty until a branch number is validated or a ledger radio button
        ' is clicked.
        txtSno.Focus()

    End Sub
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

    Private Sub txtSno_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.Enter
        txtSno.SelectAll()
    End Sub
    Private Sub txtSno_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSno.KeyPress
        Call fnAppChkTextBox(txtSno, e, 1, 0)
    End Sub
    Private Sub txtSno_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSno.MouseDown
        txtSno.SelectAll()
    End Sub
    ''' <summary>
    ''' Runs after txtSno_Validating has reloaded the account lists. It normalizes the number ("007"
    ''' becomes "7"), refreshes the shared member info for it and shows the trade name. The label is
    ''' cleared when the box is empty or the lookup fails.
    ''' </summary>
    Private Sub txtSno_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.Validated
        Dim cnt As Integer
        If Trim(txtSno.Text) <> "" Then
            txtSno.Text = Format(CInt(txtSno.Text), "0")
            cnt = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSno.Text)
            If cnt = 0 Then
                lblSyougou.Text = objKaiinn.Syougou
            Else
                lblSyougou.Text = ""
            End If
        Else
            lblSyougou.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Reloads both account combo boxes from MST_KAMOKU for the typed branch number in MKAMOKU_CD
    ''' order. It keeps only records with KAMOKU_YOBI5 = 0, and only subsidiary or only main
    ''' accounts depending on the ledger radio button. The branch number goes in as an OleDb
    ''' positional parameter, while the member number is written into the SQL text. Validation is
    ''' never cancelled, so focus can always leave the box.
    ''' </summary>
    Private Sub txtSno_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSno.Validating
        Dim dbcon As New Data.OleDb.OleDbConnection
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dr As System.Data.OleDb.OleDbDataReader
        Dim strSQL As String
        Dim ex As Exception

        dbcon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        If txtSno.Text = "" Then
            Exit Sub
        End If

        '科目名称テーブルより対象年、及び該当会員の科目一覧を取得する。
        '取得を読込み、第二枠内及び開始科目、及び終了科目に設定する
        strSQL = ""
        strSQL = strSQL & "Select "
        strSQL = strSQL & "KAIINN_NO,"              '会員番号
        strSQL = strSQL & "KAIINN_SNO,"             '枝番
        strSQL = strSQL & "MKAMOKU_CD,"            '主勘定科目コード
        strSQL = strSQL & "KAMOKU_CD,"              '科目コード
        strSQL = strSQL & "HOJYO_CD,"               '科目補助コード
        strSQL = strSQL & "KAMOKU_NAME,"           '科目名称
        strSQL = strSQL & "KAMOKU_ZAN,"            '残高　　　0：貸方　      1:借方
        strSQL = strSQL & "KAMOKU_HOJYO,"          '補助科目の有無  （０：無し　1:有り）
        strSQL = strSQL & "KAMOKU_KISYUZAN,"       '期首現在額
        strSQL = strSQL & "KAMOKU_INPGNO,"         '勘定科目コード（入金時）
        strSQL = strSQL & "KAMOKU_TAIGNO,"         '対照勘定科目コード（入金時）
        strSQL = strSQL & "KAMOKU_SONGNO,"         '損益決済科目コード（入金時）
        strSQL = strSQL & "KAMOKU_SYUGNO,"         '修正記入科目コード（入金時）
        strSQL = strSQL & "KAMOKU_INPNAME,"        '勘定科目コード（入金時）
        strSQL = strSQL & "KAMOKU_TAINAME,"         '対照勘定科目名（入金時）
        strSQL = strSQL & "KAMOKU_SONNAME,"         '損益決済科目名（入金時）
        strSQL = strSQL & "KAMOKU_SYUNAME,"         '修正記入科目名（入金時）
        strSQL = strSQL & "KAMOKU_YOBI1,"          '予備１
        strSQL = strSQL & "KAMOKU_YOBI2,"          '予備２
        strSQL = strSQL & "KAMOKU_YOBI3,"          '予備３
        strSQL = strSQL & "KAMOKU_YOBI4,"          '予備４
        strSQL = strSQL & "KAMOKU_YOBI5,"          'レコード区分 0:マスタ 1:繰り越し
        strSQL = strSQL & "KAMOKU_ZEIKUBUN"         '会員の仮受消費税区分
        strSQL = strSQL & " From " & "MST_KAMOKU "
        strSQL = strSQL & " Where " & "KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And " & "KAIINN_SNO = ?"
        strSQL = strSQL & " And " & "KAMOKU_YOBI5 = 0"

        If rdoHojyoMototyou.Checked = True Then
            '補助元帳
            strSQL = strSQL & " And " & "HOJYO_CD <> 0"
        Else
            '元帳
            strSQL = strSQL & " And " & "HOJYO_CD = 0"
        End If
        '主勘定科目コード順に出力
        strSQL = strSQL & " order by MKAMOKU_CD"

        'DBから読み込み
        'コマンドを作成    
        Try
            dbcon.Open()
            cmd = New OleDb.OleDbCommand(strSQL, dbcon)
            cmd.Parameters.AddWithValue("KAIINN_SNO", CInt(txtSno.Text))
            dr = cmd.ExecuteReader()

            cmbKaisiKamoku.Items.Clear()
            cmbSyuuryouKamoku.Items.Clear()

            cmbKaisiKamoku.BeginUpdate()
            cmbSyuuryouKamoku.BeginUpdate()

            '読込レコード表示
            Do Until dr.Read() = False
                ' A record with a blank name is skipped unless Out is 0 and its MKAMOKU_CD is
                ' "9800". When Out is neither 0 nor 1, nothing is skipped.
                If (objKaiinn.Out = 1 Or (objKaiinn.Out = 0 And dr.Item("MKAMOKU_CD").ToString <> "9800")) And Trim(NCK(dr.Item("KAMOKU_NAME").ToString, "")) = "" Then
                    '科目名称がセットされていない場合、次を読み込む
                Else
                    ' Each item reads code(name): MKAMOKU_CD in the subsidiary mode and KAMOKU_CD
                    ' in the main mode. These match the four- and two-character cuts that
                    ' cmdPrint_Click and fnDataSelect_Sql apply later.
                    If rdoHojyoMototyou.Checked = True Then
                        '補助元帳
                        cmbKaisiKamoku.Items.Add(dr.Item("MKAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                        cmbSyuuryouKamoku.Items.Add(dr.Item("MKAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                    Else
                        '元帳
                        cmbKaisiKamoku.Items.Add(dr.Item("KAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                        cmbSyuuryouKamoku.Items.Add(dr.Item("KAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                    End If
                End If
            Loop
            cmbKaisiKamoku.EndUpdate()
            cmbSyuuryouKamoku.EndUpdate()

        Catch ex
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MessageBox.Show("科目マスタを読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    Private Sub txtKaisiTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.Enter
        txtKaisiTukihi.SelectAll()
    End Sub
    Private Sub txtKaisiTukihi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKaisiTukihi.KeyPress
        Call fnAppChkTextBox(txtKaisiTukihi, e, 5, 1)
    End Sub
    Private Sub txtKaisiTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtKaisiTukihi.MouseDown
        txtKaisiTukihi.SelectAll()
    End Sub

    Private Sub txtSyuuryouTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.Enter
        txtSyuuryouTukihi.SelectAll()
    End Sub
    Private Sub txtSyuuryouTukihi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSyuuryouTukihi.KeyPress
        Call fnAppChkTextBox(txtSyuuryouTukihi, e, 5, 1)
    End Sub
    Private Sub txtSyuuryouTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSyuuryouTukihi.MouseDown
        txtSyuuryouTukihi.SelectAll()
    End Sub
    ''' <summary>
    ''' Handles both ledger radio buttons and repeats the account-list load from txtSno_Validating,
    ''' so the combo boxes switch between main and subsidiary accounts as soon as the mode changes.
    ''' Nothing happens while the branch number box is empty.
    ''' </summary>
    Private Sub rdoMototyou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoMototyou.Click, rdoHojyoMototyou.Click
        Dim dbcon As New Data.OleDb.OleDbConnection
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dr As System.Data.OleDb.OleDbDataReader
        Dim strSQL As String
        Dim ex As Exception

        dbcon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\aoiro5_h.mdb"

        If txtSno.Text = "" Then
            Exit Sub
        End If

        '科目名称テーブルより対象年、及び該当会員の科目一覧を取得する。
        '取得を読込み、第二枠内及び開始科目、及び終了科目に設定する
        strSQL = ""
        strSQL = strSQL & "Select "
        strSQL = strSQL & "KAIINN_NO,"              '会員番号
        strSQL = strSQL & "KAIINN_SNO,"             '枝番
        strSQL = strSQL & "MKAMOKU_CD,"            '主勘定科目コード
        strSQL = strSQL & "KAMOKU_CD,"              '科目コード
        strSQL = strSQL & "HOJYO_CD,"               '科目補助コード
        strSQL = strSQL & "KAMOKU_NAME,"           '科目名称
        strSQL = strSQL & "KAMOKU_ZAN,"            '残高　　　0：貸方　      1:借方
        strSQL = strSQL & "KAMOKU_HOJYO,"          '補助科目の有無  （０：無し　1:有り）
        strSQL = strSQL & "KAMOKU_KISYUZAN,"       '期首現在額
        strSQL = strSQL & "KAMOKU_INPGNO,"         '勘定科目コード（入金時）
        strSQL = strSQL & "KAMOKU_TAIGNO,"         '対照勘定科目コード（入金時）
        strSQL = strSQL & "KAMOKU_SONGNO,"         '損益決済科目コード（入金時）
        strSQL = strSQL & "KAMOKU_SYUGNO,"         '修正記入科目コード（入金時）
        strSQL = strSQL & "KAMOKU_INPNAME,"        '勘定科目コード（入金時）
        strSQL = strSQL & "KAMOKU_TAINAME,"         '対照勘定科目名（入金時）
        strSQL = strSQL & "KAMOKU_SONNAME,"         '損益決済科目名（入金時）
        strSQL = strSQL & "KAMOKU_SYUNAME,"         '修正記入科目名（入金時）
        strSQL = strSQL & "KAMOKU_YOBI1,"          '予備１
        strSQL = strSQL & "KAMOKU_YOBI2,"          '予備２
        strSQL = strSQL & "KAMOKU_YOBI3,"          '予備３
        strSQL = strSQL & "KAMOKU_YOBI4,"          '予備４
        strSQL = strSQL & "KAMOKU_YOBI5,"          'レコード区分 0:マスタ 1:繰り越し
        strSQL = strSQL & "KAMOKU_ZEIKUBUN"         '会員の仮受消費税区分
        strSQL = strSQL & " From " & "MST_KAMOKU "
        strSQL = strSQL & " Where " & "KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And " & "KAIINN_SNO = ?"
        strSQL = strSQL & " And " & "KAMOKU_YOBI5 = 0"

        If rdoHojyoMototyou.Checked = True Then
            '補助元帳
            strSQL = strSQL & " And " & "HOJYO_CD <> 0"
        Else
            '元帳
            strSQL = strSQL & " And " & "HOJYO_CD = 0"
        End If
        '主勘定科目コード順に出力
        strSQL = strSQL & " order by MKAMOKU_CD"


        'DBから読み込み
        'コマンドを作成    
        Try
            dbcon.Open()
            cmd = New OleDb.OleDbCommand(strSQL, dbcon)
            cmd.Parameters.AddWithValue("KAIINN_SNO", CInt(txtSno.Text))
            dr = cmd.ExecuteReader()

            cmbKaisiKamoku.Items.Clear()
            cmbSyuuryouKamoku.Items.Clear()

            cmbKaisiKamoku.BeginUpdate()
            cmbSyuuryouKamoku.BeginUpdate()

            '読込レコード表示
            Do Until dr.Read() = False
                ' This filter matches the one in txtSno_Validating, so the two loaders have to be
                ' changed together.
                If (objKaiinn.Out = 1 Or (objKaiinn.Out = 0 And dr.Item("MKAMOKU_CD").ToString <> "9800")) And Trim(NCK(dr.Item("KAMOKU_NAME").ToString, "")) = "" Then
                    '科目名称がセットされていない場合、次を読み込む
                Else
                    If rdoHojyoMototyou.Checked = True Then
                        '補助元帳
                        cmbKaisiKamoku.Items.Add(dr.Item("MKAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                        cmbSyuuryouKamoku.Items.Add(dr.Item("MKAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                    Else
                        '元帳
                        cmbKaisiKamoku.Items.Add(dr.Item("KAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                        cmbSyuuryouKamoku.Items.Add(dr.Item("KAMOKU_CD").ToString & "(" & NCK(dr.Item("KAMOKU_NAME").ToString, "") & ")")
                    End If
                End If
            Loop
            cmbKaisiKamoku.EndUpdate()
            cmbSyuuryouKamoku.EndUpdate()

        Catch ex
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MessageBox.Show("科目マスタを読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the print and preview buttons. It validates the start and end month/day boxes and
    ''' rewrites them as MM/dd, checks the range order, the branch number and both account boxes,
    ''' and pads short account codes. It then calls fnReportControl with 0 for the button whose
    ''' TabIndex is 7 and 1 for the other. Each failed check shows a message, focuses the offending
    ''' control and stops before anything is written.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click, cmdPrev.Click
        Dim w_i As Integer
        Dim Idx As Integer
        Dim w_nen As String
        Dim w_nen2 As String
        Dim w_txt As String
        Dim w_datetxt As String()

        cmbKaisiKamoku.Refresh()
        cmbSyuuryouKamoku.Refresh()

        '年度を超える会計（例：１２月～１１月会計）の月日整理を行う。
        If Trim(txtKaisiTukihi.Text) = "" Then
            MessageBox.Show("開始月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()
            Exit Sub
        End If


        ' The year from fnApp_ConvNen stays in w_nen because the range check below reuses it.
        w_txt = Trim(txtKaisiTukihi.Text)

        w_nen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, w_txt)

        '月日の入力チェック
        w_i = InStr(1, w_txt, "/", 0)
        ' As in fnTukihi_LostFocus, digit-only input is padded to four places and read as MMDD,
        ' and slashed input is placed after the year.
        If w_i = 0 Then
            w_txt = Format(CInt(w_txt), "0000")
            w_datetxt = {w_nen, "/", Microsoft.VisualBasic.Left(w_txt, 2), "/", Microsoft.VisualBasic.Right(w_txt, 2)}
            w_txt = String.Concat(w_datetxt)
        Else
            w_txt = w_nen & "/" & w_txt
        End If

        '日付変換チェック
        If IsDate(w_txt) = True Then
            ' Written back as MM/DD whatever was typed ("2/1" too), as the range check and the report read it.
            txtKaisiTukihi.Text = Format(CDate(w_txt), "MM/dd")
        Else
            Beep()
            MessageBox.Show("開始月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()
            Exit Sub
        End If


        If Trim(txtSyuuryouTukihi.Text) = "" Then
            MessageBox.Show("終了月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSyuuryouTukihi.SelectAll()
            txtSyuuryouTukihi.Focus()
            Exit Sub
        End If

        ' The end date goes through the same conversion, with its year kept in w_nen2 for the
        ' range check.
        w_txt = Trim(txtSyuuryouTukihi.Text)
        '元号を算出する
        w_nen2 = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, w_txt)

        '月日の入力チェック
        w_i = InStr(1, w_txt, "/", 0)
        If w_i = 0 Then
            w_txt = Format(CInt(w_txt), "0000")
            w_txt = w_nen2 & "/" & Microsoft.VisualBasic.Left(w_txt, 2) & "/" & Microsoft.VisualBasic.Right(w_txt, 2)
        Else
            w_txt = w_nen2 & "/" & w_txt
        End If

        '日付変換チェック
        If IsDate(w_txt) = True Then
            txtSyuuryouTukihi.Text = Format(CDate(w_txt), "MM/dd")
        Else
            Beep()
            MessageBox.Show("終了月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSyuuryouTukihi.SelectAll()
            txtSyuuryouTukihi.Focus()
            Exit Sub
        End If

        '開始月日と終了月日の範囲チェック
        If CLng(w_nen & Microsoft.VisualBasic.Left(txtKaisiTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtKaisiTukihi.Text, 2)) > CLng(w_nen2 & Microsoft.VisualBasic.Left(txtSyuuryouTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtSyuuryouTukihi.Text, 2)) Then
            Beep()
            MessageBox.Show("月日の範囲指定が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()
            Exit Sub
        End If

        If Trim(txtSno.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSno.SelectAll()
            txtSno.Focus()
            Exit Sub
        End If

        If Trim(cmbKaisiKamoku.Text) = "" Then
            MessageBox.Show("開始科目が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbKaisiKamoku.SelectAll()
            cmbKaisiKamoku.Focus()
            Exit Sub
        End If

        If Trim(cmbSyuuryouKamoku.Text) = "" Then
            MessageBox.Show("終了科目が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbSyuuryouKamoku.SelectAll()
            cmbSyuuryouKamoku.Focus()
            Exit Sub
        End If

        '科目コードの開始終了をチェックする
        w_txt = Trim(cmbKaisiKamoku.Text)

        ' Only the leading code is checked for digits: two characters for the main ledger and four
        ' for the subsidiary one, so a selected item such as "1201(name)" passes.
        If rdoMototyou.Checked = True Then
            '元帳
            w_txt = Microsoft.VisualBasic.Left(w_txt, 2)
        Else
            '補助元帳（補助科目）
            w_txt = Microsoft.VisualBasic.Left(w_txt, 4)
        End If

        '数字かチェック
        If Not IsNumeric(w_txt) Then
            MessageBox.Show("科目マスタが読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbKaisiKamoku.SelectAll()
            cmbKaisiKamoku.Focus()
            Exit Sub
        End If

        ' A bare code typed by hand is padded: one or two characters become two digits, and three
        ' or four become four digits, so "5" becomes "05" and "101" becomes "0101". A longer text,
        ' such as a selected code(name) item, is left unchanged.
        If Len(Trim(cmbKaisiKamoku.Text)) <= 2 Then
            '科目コード
            cmbKaisiKamoku.Text = Format(CInt(cmbKaisiKamoku.Text), "00")
        ElseIf Len(Trim(cmbKaisiKamoku.Text)) <= 4 Then
            '補助科目コード
            cmbKaisiKamoku.Text = Format(CInt(cmbKaisiKamoku.Text), "0000")
        Else
        End If


        If rdoMototyou.Checked = True Then
            '元帳
            w_txt = Microsoft.VisualBasic.Left(Trim(cmbSyuuryouKamoku.Text), 2)
        Else
            w_txt = Microsoft.VisualBasic.Left(Trim(cmbSyuuryouKamoku.Text), 4)
        End If


        If Not IsNumeric(w_txt) Then
            MessageBox.Show("科目マスタが読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cmbSyuuryouKamoku.SelectAll()
            cmbSyuuryouKamoku.Focus()
            Exit Sub
        End If

        If Len(Trim(cmbSyuuryouKamoku.Text)) <= 2 Then
            '科目コード
            cmbSyuuryouKamoku.Text = Format(CInt(cmbSyuuryouKamoku.Text), "00")
        ElseIf Len(Trim(cmbSyuuryouKamoku.Text)) <= 4 Then
            cmbSyuuryouKamoku.Text = Format(CInt(cmbSyuuryouKamoku.Text), "0000")
        Else
        End If

        '開始月日と終了月日で　伝票データを算出する。

        Cursor = Cursors.WaitCursor

        ' sender is typed Object, so TabIndex is read through late binding.
        If CInt(sender.TabIndex) = 7 Then
            Idx = 0
        Else
            Idx = 1
        End If
        ' The wait cursor stays on for the whole job, including the modal preview dialog.
        fnReportControl(Idx)

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Leaving the box runs the same MM/DD normalization, so a digit-only entry such as 401 shows
    ''' as 04/01 at once. An invalid entry stays as typed until cmdPrint_Click rejects it.
    ''' </summary>
    Private Sub txtKaisiTukihi_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.Validated
        txtKaisiTukihi.Text = fnTukihi_LostFocus(txtKaisiTukihi.Text)
    End Sub

    ''' <summary>
    ''' The end box gets the same normalization on leave.
    ''' </summary>
    Private Sub txtSyuuryouTukihi_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.Validated
        txtSyuuryouTukihi.Text = fnTukihi_LostFocus(txtSyuuryouTukihi.Text)
    End Sub

    ''' <summary>
    ''' Index 0 anchors every month/day conversion to objKaiinn.Nen, and any other index anchors
    ''' them to the following year. The new year only takes effect at the next conversion; the date
    ''' boxes are not rewritten here.
    ''' </summary>
    Private Sub cmbInput_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInput.SelectedIndexChanged
        If cmbInput.SelectedIndex = 0 Then
            '当年　西暦にする
            spubYear = objKaiinn.Nen
        Else
            '次年　西暦にする
            spubYear = CInt(Format(objKaiinn.Nen + 1, "0000"))
        End If
    End Sub
End Class

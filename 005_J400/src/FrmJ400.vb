' Builds and prints a cash ledger for one member branch over a month/day range inside the selected
' fiscal year. The print and preview buttons validate the two date boxes and the branch box, then
' fnReportControl empties the Rep_01 work table, fnReportDataInsert refills it, and the report is
' printed or shown in FrmPreview. fnReportDataInsert reads each journal entry that has account
' code 11 on either side, in date order. It writes one detail row per entry, keeps a running
' balance, and adds month-total, cumulative and blank rows whenever the accounting month changes.
' All these steps share the fiscal year in spubYear and the member data in objKaiinn, which is
' loaded when the form loads.
Imports System.Data.OleDb
Public Class FrmJ400

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fiscal year used to turn a typed month/day into a full date. It is set from objKaiinn.Nen at
    ''' load and moved to the following year when any combo entry other than the first is chosen.
    ''' fnTukihi_LostFocus, cmdPrint_Click and fnReportDataInsert all read it, so it must be set
    ''' before any of them run.
    ''' </summary>
    Public spubYear As Integer

    '************************************************************************************************
    '* アプリケーション固有のＤＢアクセス関数
    '************************************************************************************************
#Region "アプリケーション固有のＤＢアクセス関数"

    ''' <summary>
    ''' Idx 0 prints straight to the printer and any other value opens a preview. The work table is
    ''' cleared first so rows from an earlier run do not mix with this one. A non-zero result from
    ''' either step ends the sub before any report object is created, so nothing is printed or
    ''' shown.
    ''' </summary>
    Private Sub fnReportControl(ByVal Idx As Integer)
        '******************************************************************************
        '* 処理概要   : 指定されたフラグに応じて、ワークの作成やレポートの印刷等を
        '*            : 実行する処理
        '*
        '* 戻り値     :  なし
        '*            :
        '*
        '* 備考       :
        '*            :
        '*
        '******************************************************************************
        '---> エラーフラグ
        Dim wFnReturn As Integer

        '---> レポートデータの初期化
        wFnReturn = fnReportDataDelete()
        If wFnReturn <> 0 Then
            Exit Sub
        End If

        '---> レポート用印字データを作成するファンクションコール
        wFnReturn = fnReportDataInsert()

        ' Any non-zero value stops here. That covers -1 for errors and the 1 returned for an empty
        ' range, and a message has already been shown in both cases.
        If wFnReturn <> 0 Then
            Exit Sub
        End If

        '---> データレポートオブジェクト生成
        Dim rptA As New Rep_01

        '---> 印刷処理
        If Idx = 0 Then
            '---> 印刷
            rptA.Run(False)
            ' Run(False) lays out the pages from the work table, and the finished document is then
            ' sent to the printer by Document.Print.
            rptA.Document.Print(False, False, False)
        Else
            '---> プレビュー
            rptA.Run()
            '---> 印刷プレビュー表示
            FrmPreview.ARViewer1.Document = rptA.Document
            '---> 再描画
            FrmPreview.Refresh()
            '---> フォームの表示
            FrmPreview.ShowDialog()
        End If

        '開放
        rptA.Dispose()
        ' The report is disposed on both the print and the preview path. ShowDialog blocks until
        ' the preview is closed, so disposal never happens while it is still on screen.
        rptA = Nothing

    End Sub

#End Region

    '**************************************************************************
    '* 内部処理用関数
    '**************************************************************************
#Region "内部処理用関数"

    ''' <summary>
    ''' Removes every row of Rep_01 through its own connection, so the next fill starts from an
    ''' empty table. Returns 0 on success. On any exception it shows the message, closes the
    ''' connection if it was opened, and returns -1.
    ''' </summary>
    Public Function fnReportDataDelete() As Integer
        '******************************************************************************
        '* 処理概要   : レポート用データを削除する処理
        '*            :
        '*
        '* 戻り値     :  0   =   正常終了
        '*            : -1   =   異常終了
        '*
        '* 備考       :
        '*            :
        '*
        '******************************************************************************

        '---> データベース関連
        Dim WW_DB As New OleDbConnection
        Dim WW_CMD As New OleDbCommand
        Dim strSQL As String

        '---> SQL文生成
        strSQL = ""
        strSQL = strSQL & "Delete From Rep_01"

        '---> オープン
        Try
            ' The database file is looked up in the application's startup folder. Every method in
            ' this form builds this same connection string and opens a connection of its own.
            WW_DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            WW_DB.Open()

            '---> モード(更新系)
            WW_CMD = New OleDbCommand(strSQL, WW_DB)

            '---> テーブル更新 
            WW_CMD.ExecuteNonQuery()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            '---> 戻り値(失敗)
            Return -1

        End Try

        '---> 戻り値(成功)
        fnReportDataDelete = 0
        ' Close is reached only on the success path, after the return value is set; the Catch
        ' block closes the connection itself before returning -1.
        WW_DB.Close()

    End Function

    ''' <summary>
    ''' Fills Rep_01 with the ledger rows. It checks the typed branch, derives yyyymmdd start and
    ''' end dates and gets the opening balance. It then walks the matching entries in date order,
    ''' writing detail rows, plus month-total, cumulative and blank rows at each change of
    ''' accounting month. A final month-total and cumulative row follow the last entry. Returns 0 on
    ''' success, 1 when no entries match, and -1 on any failure; each failure closes WW_DB if it is
    ''' open.
    ''' </summary>
    Public Function fnReportDataInsert() As Integer
        '******************************************************************************
        '* 処理概要   : レポート用データを更新する処理
        '*            :
        '*
        '* 戻り値     :  0   =   正常終了
        '*            : -1   =   異常終了
        '*
        '* 備考       :
        '*            :
        '*
        '******************************************************************************

        Dim WW_DB As OleDbConnection
        Dim WW_CMD As OleDbCommand

        '---> 伝票テーブルレコードセット取得用型宣言
        Dim WW_MyReader1 As OleDbDataReader

        '----------------------------------------------------------
        '*  ワークエリア宣言
        '----------------------------------------------------------
        Dim WW_Loop1 As Boolean
        Dim wFnReturn As Integer

        '---> レポートデータ定義体セット
        Dim ReportData As clsfnReportDataInsert     '---> レポートデータ定義体

        ' Start of the range as a yyyymmdd string. It serves as the lower query bound and is also
        ' passed to fnApp_ZenZan and to every fnApp_ZenKei2 call.
        Dim WW_KSDate As String

        Dim WW_SYURYO_DATE As Decimal

        '---> 計算用
        Dim WW_AZEN As Decimal      '---> 前残
        ' Running balance shown in ZANDAKA. It starts as a copy of WW_AZEN and is passed by
        ' reference to fnReportDataInsert_Normal, so each detail row moves it up or down for the
        ' rows that follow.
        Dim WW_HOZEN As Decimal
        ' Debit and credit totals passed to fnApp_ZenKei2 and then written as the receipt and
        ' payment amounts of the month-total and cumulative rows.
        Dim WW_KARISUM As Decimal   '---> 借方計
        Dim WW_KASISUM As Decimal   '---> 貸方計


        '---> 月計累計計算用
        Dim WW_Wareki As Integer    '---> 現処理年度
        ' Accounting month of the entry under the cursor, compared with wAmari to detect a month
        ' break.
        Dim WW_Wmm As Integer       '---> 月

        '---> 月計累計セット項目
        Dim wkey1 As String         '---> 科目コード

        Dim wRflg As Integer
        ' wSnen and wAmari hold the accounting year and month of the group being printed. They are
        ' seeded from the first entry and taken again from the current entry after each break.
        Dim wSnen As Decimal        '---> システム年月日
        Dim wAmari As Integer       '---> システム年月日の月
        Dim wlr As Decimal
        Dim WW_EDDate As String

        Dim WW_Start As String
        Dim WW_Nen As String
        Dim WW_Tuki As String
        Dim WW_Hi As String

        Dim wkjc As New System.Globalization.JapaneseCalendar
        Dim WW_Year As String
        Dim WW_DEY As Date
        ' Era names indexed by JapaneseCalendar.GetEra minus one. That calendar numbers its eras
        ' from 1, starting with the first name listed, and the trailing entries fill the slots
        ' after the last named era.
        Dim WARARAY() As String = New String() {"明治", "大正", "昭和", "平成", "令和", "＊＊", "＊＊"}

        ' Row number written to SYLAL_NO. Every inserted row, including the totals and blank rows,
        ' takes the next number, so the numbers rise in the order the rows are written.
        Dim WW_Count As Decimal     '---> 行番号
        Dim WW_Date As Decimal

        '---> 変数初期化

        fnReportDataInsert = 0

        '---> オープン
        WW_DB = New OleDbConnection

        '---> 会員情報取得
        wFnReturn = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSno.Text)
        ' A non-zero result from the member lookup for the typed branch stops the run with a
        ' message, returns -1 and puts focus back on the branch box.
        If wFnReturn <> 0 Then
            MessageBox.Show("指定した枝番はありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            fnReportDataInsert = -1

            txtSno.Focus()
            Exit Function
        End If

        '----------------------------------------------------------
        '* 指定された会計期間の年月を取得
        '----------------------------------------------------------
        WW_KSDate = spubYear & Format(objKaiinn.Kisyunbi, "0000")

        ' The year comes from fnApp_ConvNen for the typed value, and the first two and last two
        ' characters of the box are appended. cmdPrint_Click has already rewritten the box as
        ' MM/dd, so if fnApp_ConvNen yields "2024", "04/01" gives "20240401".
        WW_Start = Trim(txtKaisiTukihi.Text)
        WW_Nen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, WW_Start)
        WW_KSDate = WW_Nen & Microsoft.VisualBasic.Left(Trim(txtKaisiTukihi.Text), 2)
        WW_KSDate = WW_KSDate & Microsoft.VisualBasic.Right(Trim(txtKaisiTukihi.Text), 2)

        ' The end date is built the same way from the end box, with its own year from
        ' fnApp_ConvNen.
        WW_Start = Trim(txtSyuuryouTukihi.Text)
        WW_Nen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, WW_Start)
        WW_EDDate = WW_Nen & Microsoft.VisualBasic.Left(Trim(txtSyuuryouTukihi.Text), 2)
        WW_EDDate = WW_EDDate & Microsoft.VisualBasic.Right(Trim(txtSyuuryouTukihi.Text), 2)

        ' The fiscal start month is the first two digits of Kisyunbi padded to four digits: 401
        ' gives "0401" and month 4. The first day of that month in spubYear is then converted to a
        ' Japanese era.
        WW_Wareki = CInt(Microsoft.VisualBasic.Left(Trim(Format(objKaiinn.Kisyunbi, "0000")), 2))

        '---> 西暦を求める
        WW_DEY = New Date(spubYear, WW_Wareki, 1)

        '---> 和暦に変換
        WW_Wareki = wkjc.GetEra(WW_DEY)

        ' WW_Year is a two-character era name, a two-digit era year, then the start month and day.
        ' For example, 2024-04-01 gives era 5, WARARAY(4) and era year 06. The insert methods
        ' depend on this layout: they take characters 1-2 for NENGOU and characters 3-4 for
        ' DENPYO_NEN.
        WW_Year = WARARAY(WW_Wareki - 1) & wkjc.GetYear(WW_DEY).ToString("00") & "年" & Microsoft.VisualBasic.Left(Trim(Format(objKaiinn.Kisyunbi, "0000")), 2) & "月" & Microsoft.VisualBasic.Right(Trim(objKaiinn.Kisyunbi), 2) & "日"

        '----------------------------------------------------------
        '* 前残取得
        '----------------------------------------------------------
        wFnReturn = fnApp_ZenZan(objKaiinn.KaiinnSno, "1100", WW_KSDate, wlr, WW_SYURYO_DATE, WW_AZEN, 0)
        ' The opening cash balance for the start date is requested here. If fnApp_ZenZan fails,
        ' this method returns -1 without showing a message of its own.
        If wFnReturn <> 0 Then
            fnReportDataInsert = -1
            Exit Function
        End If

        '----------------------------------------------------------
        '---> 前残印字
        '----------------------------------------------------------
        WW_HOZEN = WW_AZEN

        '----------------------------------------------------------
        '* 伝票テーブルから現金の明細を収集
        '----------------------------------------------------------
        '---> SQL文生成

        Dim WW_SQL As String

        ' Selects the entries of the member branch that have account code 11 on the debit or the
        ' credit side within the date range. The account master is joined twice: B supplies the
        ' debit account name and C the credit account name. The member master and the tax-class
        ' master for the member's tax class are joined as well. These are inner joins, so an entry
        ' with no matching master row is not read.
        WW_SQL = ""
        WW_SQL = WW_SQL & "SELECT "
        WW_SQL = WW_SQL & "A.KAIINN_NO,"
        WW_SQL = WW_SQL & "A.KAIINN_SNO,"
        WW_SQL = WW_SQL & "A.DENPYO_NEN,"
        WW_SQL = WW_SQL & "A.DENPYO_TUKI,"
        WW_SQL = WW_SQL & "A.DENPYO_HI,"
        WW_SQL = WW_SQL & "A.DENPYO_DATE,"
        WW_SQL = WW_SQL & "A.DENPYO_SYL,"
        WW_SQL = WW_SQL & "A.KARI_MKAMOKU_CD,"
        WW_SQL = WW_SQL & "A.KARI_KAMOKU_CD,"
        WW_SQL = WW_SQL & "A.KARI_HOJYO_CD,"
        WW_SQL = WW_SQL & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        WW_SQL = WW_SQL & "A.KASI_MKAMOKU_CD,"
        WW_SQL = WW_SQL & "A.KASI_KAMOKU_CD,"
        WW_SQL = WW_SQL & "A.KASI_HOJYO_CD,"
        WW_SQL = WW_SQL & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        WW_SQL = WW_SQL & "A.DENPYO_KINGAKU,"
        WW_SQL = WW_SQL & "A.DENPYO_TEKIYOU,"
        WW_SQL = WW_SQL & "A.ZEI_KUBUN_CD,"
        WW_SQL = WW_SQL & "D.KAIINN_SYOUGOU,"
        WW_SQL = WW_SQL & "D.KAIINN_ZEIKUBUN,"
        WW_SQL = WW_SQL & "E.ZEI_KUBUN"
        WW_SQL = WW_SQL & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_KAIINN D,MST_ZEIKUBUN E"
        WW_SQL = WW_SQL & " Where A.KAIINN_NO = ?"
        WW_SQL = WW_SQL & " And A.KAIINN_SNO = ?"
        WW_SQL = WW_SQL & " And (A.KARI_KAMOKU_CD = 11 OR A.KASI_KAMOKU_CD = 11)"
        WW_SQL = WW_SQL & " And A.DENPYO_DATE >= ?"
        WW_SQL = WW_SQL & " And A.DENPYO_DATE <= ?"
        WW_SQL = WW_SQL & " And A.KAIINN_NO = D.KAIINN_NO"
        WW_SQL = WW_SQL & " And A.KAIINN_SNO = D.KAIINN_SNO"
        WW_SQL = WW_SQL & " And A.KAIINN_NO = B.KAIINN_NO"
        WW_SQL = WW_SQL & " And A.KAIINN_SNO = B.KAIINN_SNO"
        WW_SQL = WW_SQL & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        WW_SQL = WW_SQL & " And A.KAIINN_NO = C.KAIINN_NO"
        WW_SQL = WW_SQL & " And A.KAIINN_SNO = C.KAIINN_SNO"
        WW_SQL = WW_SQL & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"
        WW_SQL = WW_SQL & " And A.KAIINN_NO = E.KAIINN_NO"
        WW_SQL = WW_SQL & " And A.ZEI_KUBUN_CD = E.ZEI_KUBUN_CD"
        WW_SQL = WW_SQL & " And D.KAIINN_NO = E.KAIINN_NO"
        WW_SQL = WW_SQL & " And D.KAIINN_ZEIKUBUN = E.KAIINN_ZEIKUBUN"
        ' Ordering by date, then by DENPYO_SYL, keeps each accounting month in one unbroken run,
        ' which the month-break logic below relies on.
        WW_SQL = WW_SQL & " Order By A.DENPYO_DATE,A.DENPYO_SYL"

        '---> オープン
        Try
            WW_DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            WW_DB.Open()

            '---> モード(更新系)
            WW_CMD = New OleDbCommand(WW_SQL, WW_DB)
            ' OleDb matches parameters by position, not by name, so these four must stay in the
            ' order of the ? markers: member number, branch, start date, end date. The dates are
            ' yyyymmdd strings converted to Integer, for example 20240401.
            WW_CMD.Parameters.AddWithValue("@KAIINN_NO", CInt(objKaiinn.KaiinnNo))
            WW_CMD.Parameters.AddWithValue("@KAIINN_SNO", CInt(objKaiinn.KaiinnSno))
            WW_CMD.Parameters.AddWithValue("@DATE_FROM", CInt(WW_KSDate))
            WW_CMD.Parameters.AddWithValue("@DATE_TO", CInt(WW_EDDate))

            '---> 伝票ファイル読み込み
            WW_MyReader1 = WW_CMD.ExecuteReader

            '---> 印字対象データの有無を調べる
            If WW_MyReader1.Read = False Then
                ' The first Read both tests for data and positions the reader on the first entry.
                ' The loop below uses that row without reading again. An empty range returns 1,
                ' which fnReportControl treats as a stop.
                Beep()
                MessageBox.Show("印字対象データはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                fnReportDataInsert = 1
                WW_MyReader1.Close()
                WW_DB.Close()
                Exit Function
            End If

        Catch ex As Exception

            ' Errors while opening the connection or running the query are shown, the connection
            ' is closed if it is open, and -1 is returned.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            fnReportDataInsert = -1
            Exit Function

        End Try

        '---> 明細行の行番号指定
        WW_Count = 1

        '---> 最初の一行目をセット
        WW_Loop1 = True


        '----------------------------------------------------------
        '* レポートデータのインスタンス
        '----------------------------------------------------------
        ReportData = New clsfnReportDataInsert

        ' WW_DB and the reader stay open for the whole loop, while each insert method writes
        ' through a connection of its own. These reads seed wSnen and wAmari from the first entry,
        ' so the first iteration never sees a month break.
        WW_Nen = Format(CDec(common.NCK(WW_MyReader1("DENPYO_NEN").ToString, "0")), "0000")
        WW_Tuki = Format(CInt(common.NCK(WW_MyReader1("DENPYO_TUKI").ToString, "0")), "00")
        WW_Hi = Format(CInt(common.NCK(WW_MyReader1("DENPYO_HI").ToString, "0")), "00")

        ' wAmari, the accounting month of the first entry, is the value each later entry's month
        ' is compared against.
        wSnen = fnApp_KaikeiNen(CInt(WW_Nen), CInt(WW_Tuki), CInt(WW_Hi))
        wAmari = fnApp_KaikeiTuki(CInt(WW_Nen), CInt(WW_Tuki), CInt(WW_Hi))

        '----------------------------------------------------------
        '* ループ開始(明細行読み込み)
        '----------------------------------------------------------
        Do While WW_Loop1 = True

            '----------------------------------------------------------
            '* キー項目セット
            '----------------------------------------------------------
            wkey1 = "11"

            WW_Nen = Format(CDec(common.NCK(WW_MyReader1("DENPYO_NEN").ToString, "0")), "0000")
            WW_Tuki = Format(CInt(common.NCK(WW_MyReader1("DENPYO_TUKI").ToString, "0")), "00")
            WW_Hi = Format(CInt(common.NCK(WW_MyReader1("DENPYO_HI").ToString, "0")), "00")

            ' A break happens when this month differs from wAmari. For example, April entries
            ' followed by May entries write April's month-total, cumulative and blank rows just
            ' before the first May detail row. The first row's month always equals wAmari, so
            ' totals are written only between groups.
            WW_Wmm = fnApp_KaikeiTuki(CInt(WW_Nen), CInt(WW_Tuki), CInt(WW_Hi))

            '----------------------------------------------------------
            '* キー項目判定
            '----------------------------------------------------------
            '---> キーブレイク
            If wAmari <> WW_Wmm Then
                '---> スタートの月で無い場合
                If WW_Count <> 1 Then
                    '----------------------------------------------------------
                    '* 前回計ワークエリア作成
                    '----------------------------------------------------------
                    wFnReturn = fnApp_ZenKei2("11", CInt(wSnen), wAmari, WW_KSDate, WW_EDDate, WW_KARISUM, WW_KASISUM, 1, 1)
                    ' fnApp_ZenKei2 is called with the finished group's year and month. The eighth
                    ' argument is 1 here and 0 in the cumulative call below. WW_KARISUM and
                    ' WW_KASISUM then go to the total row as its debit and credit amounts.
                    If wFnReturn <> 0 Then
                        If WW_DB.State = ConnectionState.Open Then
                            WW_DB.Close()
                        End If
                        fnReportDataInsert = -1
                        Exit Function
                    End If
                    '----------------------------------------------------------
                    '* 月計を印字
                    '----------------------------------------------------------
                    wFnReturn = fnReportDataInsert_Total_Tuki(ReportData, WW_Count, WW_Year, WW_HOZEN, WW_AZEN, wAmari, WW_KARISUM, WW_KASISUM)
                    ' The total row reuses ReportData, which still holds the last entry of the
                    ' finished month. fnSetReportData for the current entry runs only after the
                    ' break, so the total row carries that month's date and member fields.
                    If wFnReturn <> 0 Then
                        If WW_DB.State = ConnectionState.Open Then
                            WW_DB.Close()
                        End If
                        fnReportDataInsert = -1
                        Exit Function
                    End If
                    WW_Count = WW_Count + 1

                    '----------------------------------------------------------
                    '* 累計ワークエリア作成
                    '----------------------------------------------------------
                    wFnReturn = fnApp_ZenKei2("11", CInt(wSnen), wAmari, WW_KSDate, WW_EDDate, WW_KARISUM, WW_KASISUM, 0, 1)
                    If wFnReturn <> 0 Then
                        If WW_DB.State = ConnectionState.Open Then
                            WW_DB.Close()
                        End If
                        fnReportDataInsert = -1
                        Exit Function
                    End If

                    '----------------------------------------------------------
                    '* 累計を印字
                    '----------------------------------------------------------
                    wFnReturn = fnReportDataInsert_Total_Ruikei(ReportData, WW_Count, WW_Year, WW_HOZEN, WW_AZEN, WW_KARISUM, WW_KASISUM)
                    ' The cumulative row (KFLG 3) is followed by a blank row (KFLG 9), and each of
                    ' them takes its own row number.
                    If wFnReturn <> 0 Then
                        If WW_DB.State = ConnectionState.Open Then
                            WW_DB.Close()
                        End If
                        fnReportDataInsert = -1
                        Exit Function
                    End If
                    WW_Count = WW_Count + 1

                    '----------------------------------------------------------
                    '* 月計累計空白行印字
                    '----------------------------------------------------------
                    wFnReturn = fnReportDataInsert_Blank(ReportData, WW_Count, WW_Year, WW_HOZEN, WW_AZEN, WW_KARISUM, WW_KASISUM)
                    If wFnReturn <> 0 Then
                        If WW_DB.State = ConnectionState.Open Then
                            WW_DB.Close()
                        End If
                        fnReportDataInsert = -1
                        Exit Function
                    End If
                    WW_Count = WW_Count + 1

                    ' After the three extra rows, the group's year and month are taken from the
                    ' current entry, so the next comparison is made against the new month.
                    WW_Nen = Format(CDec(common.NCK(WW_MyReader1("DENPYO_NEN").ToString, "0")), "0000")
                    WW_Tuki = Format(CInt(common.NCK(WW_MyReader1("DENPYO_TUKI").ToString, "0")), "00")
                    WW_Hi = Format(CInt(common.NCK(WW_MyReader1("DENPYO_HI").ToString, "0")), "00")

                    wSnen = fnApp_KaikeiNen(CInt(WW_Nen), CInt(WW_Tuki), CInt(WW_Hi))
                    wAmari = fnApp_KaikeiTuki(CInt(WW_Nen), CInt(WW_Tuki), CInt(WW_Hi))

                End If
            End If

            ' The current entry's date is kept so that, after the next Read moves the cursor, it
            ' can be compared with the following entry's date.
            WW_Date = CDec(common.NCK(WW_MyReader1("DENPYO_DATE").ToString, "0"))

            ' The current entry's columns are copied into the shared ReportData object, replacing
            ' the previous entry's values. All insert methods read their row data from this
            ' object.
            wFnReturn = fnSetReportData(WW_MyReader1, ReportData)

            If wFnReturn <> 0 Then
                If WW_DB.State = ConnectionState.Open Then
                    WW_DB.Close()
                End If
                fnReportDataInsert = -1
                Exit Function
            End If

            '----------------------------------------------------------
            '* 対象伝票を残高テーブルに書き込み
            '----------------------------------------------------------
            WW_Loop1 = WW_MyReader1.Read

            ' The reader has already moved on, which is why the current entry was copied first.
            ' wRflg becomes 10 when the next entry has another date or when there is no next
            ' entry; otherwise it is 0. For example, three entries on the 1st and one on the 2nd
            ' give 0, 0, 10, 10.
            If WW_Loop1 = True Then
                If WW_Date <> CDec(common.NCK(WW_MyReader1("DENPYO_DATE").ToString, "0")) Then
                    wRflg = 10      ' 当日前残印字あり
                Else
                    wRflg = 0       ' 通常時
                End If
            Else
                wRflg = 10          ' 最終行は当日前残を印字
            End If


            '-------------------------------------------------
            wFnReturn = fnReportDataInsert_Normal(ReportData, wRflg, WW_Count, WW_Year, WW_HOZEN, wkey1, WW_AZEN)
            ' The detail row gets WW_Count as its row number, WW_Year for the era fields, and
            ' WW_HOZEN as the running balance, updated in place. It also gets "11" as the cash
            ' account code and WW_AZEN for the KURIKOSI column.
            If wFnReturn <> 0 Then
                If WW_DB.State = ConnectionState.Open Then
                    WW_DB.Close()
                End If
                fnReportDataInsert = -1
                Exit Function
            End If

            WW_Count = WW_Count + 1

        Loop

        '----------------------------------------------------------
        '* 前回計ワークエリア作成
        '----------------------------------------------------------
        wFnReturn = fnApp_ZenKei2("11", CInt(wSnen), wAmari, WW_KSDate, WW_EDDate, WW_KARISUM, WW_KASISUM, 1, 1)
        ' After the last entry, the final month gets its month-total and cumulative rows but no
        ' blank row. At this point wSnen and wAmari still hold that month.
        If wFnReturn <> 0 Then
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            fnReportDataInsert = -1
            Exit Function
        End If
        '----------------------------------------------------------
        '* 月計を印字
        '----------------------------------------------------------
        wFnReturn = fnReportDataInsert_Total_Tuki(ReportData, WW_Count, WW_Year, WW_HOZEN, WW_AZEN, wAmari, WW_KARISUM, WW_KASISUM)
        If wFnReturn <> 0 Then
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            fnReportDataInsert = -1
            Exit Function
        End If
        WW_Count = WW_Count + 1

        '----------------------------------------------------------
        '* 累計ワークエリア作成
        '----------------------------------------------------------
        wFnReturn = fnApp_ZenKei2("11", CInt(wSnen), wAmari, WW_KSDate, WW_EDDate, WW_KARISUM, WW_KASISUM, 0, 1)
        If wFnReturn <> 0 Then
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            fnReportDataInsert = -1
            Exit Function
        End If

        '----------------------------------------------------------
        '* 累計を印字
        '----------------------------------------------------------
        wFnReturn = fnReportDataInsert_Total_Ruikei(ReportData, WW_Count, WW_Year, WW_HOZEN, WW_AZEN, WW_KARISUM, WW_KASISUM)
        If wFnReturn <> 0 Then
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            fnReportDataInsert = -1
            Exit Function
        End If
        WW_Count = WW_Count + 1

        '---> 戻り値(成功)
        fnReportDataInsert = 0

        '---> DBクローズ
        WW_DB.Close()

    End Function

    ''' <summary>
    ''' Copies one entry's columns from the reader into wReportData, which the caller reuses for
    ''' every row. Text columns pass through common.VC2 before being stored and numeric ones do not.
    ''' The insert methods splice these stored values directly into their SQL text. Any exception,
    ''' such as a column name the reader lacks, is shown, and the method returns -1.
    ''' </summary>
    Public Function fnSetReportData(ByRef wReader As OleDbDataReader, _
                               ByRef wReportData As clsfnReportDataInsert) As Integer
        '******************************************************************************
        '* 処理概要   : 取得データをワークエリアにセットする処理
        '*            :
        '*
        '* 戻り値     :  0   =   正常終了
        '*            : -1   =   異常終了
        '*
        '* 備考       :
        '*            :
        '*
        '******************************************************************************

        Try

            With wReportData

                .KAIINN_NO = common.NCK(wReader("KAIINN_NO").ToString, "0")
                .KAIINN_SNO = common.NCK(wReader("KAIINN_SNO").ToString, "0")
                .DENPYO_NEN = common.NCK(wReader("DENPYO_NEN").ToString, "0")
                .DENPYO_TUKI = common.NCK(wReader("DENPYO_TUKI").ToString, "0")
                .DENPYO_HI = common.NCK(wReader("DENPYO_HI").ToString, "0")
                .DENPYO_DATE = common.NCK(wReader("DENPYO_DATE").ToString, "0")
                .KAIINN_SYOUGOU = common.VC2(common.NCK(wReader("KAIINN_SYOUGOU").ToString, ""))
                .DENPYO_TEKIYOU = common.VC2(common.NCK(wReader("DENPYO_TEKIYOU").ToString, ""))
                .KARI_KAMOKU_CD = common.NCK(wReader("KARI_KAMOKU_CD").ToString, "0")
                .KAMOKU_NAMEA = common.VC2(common.NCK(wReader("KAMOKU_NAMEA").ToString, ""))
                .KAMOKU_NAMEB = common.VC2(common.NCK(wReader("KAMOKU_NAMEB").ToString, ""))
                .DENPYO_KINGAKU = common.NCK(wReader("DENPYO_KINGAKU").ToString, "0")
                .KAIINN_ZEIKUBUN = common.NCK(wReader("KAIINN_ZEIKUBUN").ToString, "0")
                .ZEI_KUBUN_CD = common.NCK(wReader("ZEI_KUBUN_CD").ToString, "0")
                .ZEI_KUBUN = common.VC2(common.NCK(wReader("ZEI_KUBUN").ToString, "0"))

            End With

        Catch ex As Exception

            '****************************************************
            '* 例外処理
            '****************************************************
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            fnSetReportData = -1
            Exit Function
        End Try

        '---> 戻り値(正常終了)
        fnSetReportData = 0

    End Function

    ''' <summary>
    ''' Writes one detail row and moves the running balance lzkin, which is ByRef so the caller's
    ''' balance follows each row. If the debit account, formatted to two digits, equals skcd, cash
    ''' is on the debit side: the amount is a receipt (NYUUKIN), the counter account is the
    ''' credit-side name, and the balance rises. Otherwise the amount is a payment (SYUKKINN), the
    ''' counter account is the debit-side name, and the balance falls.
    ''' </summary>
    Public Function fnReportDataInsert_Normal(ByVal ReportData As clsfnReportDataInsert, _
                                             ByVal rflg As Integer, _
                                             ByVal wlr As Decimal, _
                                             ByVal swnengou As String, _
                                             ByRef lzkin As Decimal, _
                                             ByVal skcd As String, _
                                             ByVal lwZangaku As Decimal) As Integer
        '******************************************************************************
        '* 処理概要   : レポート用データの作成処理
        '* 戻り値     : 
        '* 備考       :
        '*            :
        '******************************************************************************

        '---> データベース関連
        Dim WW_DB As New OleDbConnection
        Dim WW_CMD As OleDbCommand

        Dim strSQL As String
        Dim wsyamt1 As Decimal
        Dim wsyamt2 As Decimal

        '***************************************************************************************
        '* レポート用データの取得
        '***************************************************************************************
        strSQL = ""
        strSQL = strSQL & "Insert Into REP_01("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "DENPYO_NEN,"
        strSQL = strSQL & "DENPYO_TUKI,"
        strSQL = strSQL & "DENPYO_HI,"
        strSQL = strSQL & "DENPYO_DATE,"
        strSQL = strSQL & "NENGOU,"
        strSQL = strSQL & "SYOUGOU,"
        strSQL = strSQL & "TEKIYOU_NAME,"
        strSQL = strSQL & "AITE_NAME,"
        strSQL = strSQL & "NYUUKIN,"
        strSQL = strSQL & "SYUKKINN,"
        strSQL = strSQL & "ZANDAKA,"
        strSQL = strSQL & "KURIKOSI,"
        strSQL = strSQL & "ZEI_KUBUN,"
        strSQL = strSQL & "KFLG"
        strSQL = strSQL & ") VALUES ("
        ' SYLAL_NO is the caller's row counter. DENPYO_NEN comes from characters 3-4 of the era
        ' string (the era year) and NENGOU from its first two characters, not from the entry's own
        ' year.
        strSQL = strSQL & wlr & ","
        strSQL = strSQL & ReportData.KAIINN_NO & ","
        strSQL = strSQL & ReportData.KAIINN_SNO & ","
        strSQL = strSQL & common.NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        strSQL = strSQL & ReportData.DENPYO_TUKI & ","
        strSQL = strSQL & ReportData.DENPYO_HI & ","
        strSQL = strSQL & ReportData.DENPYO_DATE & ","
        strSQL = strSQL & common.VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        strSQL = strSQL & ReportData.KAIINN_SYOUGOU & ","
        strSQL = strSQL & ReportData.DENPYO_TEKIYOU & ","

        ' Example: with a balance of 10000, a 3000 entry with cash on the debit side writes 3000,
        ' 0 and 13000 into NYUUKIN, SYUKKINN and ZANDAKA. With cash on the credit side it writes
        ' 0, 3000 and 7000.
        If Format(CInt(ReportData.KARI_KAMOKU_CD), "00") = skcd Then
            strSQL = strSQL & ReportData.KAMOKU_NAMEB & ","
            wsyamt1 = CDec(ReportData.DENPYO_KINGAKU)
            wsyamt2 = 0

            lzkin = lzkin + wsyamt1 - wsyamt2
        Else
            strSQL = strSQL & ReportData.KAMOKU_NAMEA & ","
            wsyamt1 = 0
            wsyamt2 = CDec(ReportData.DENPYO_KINGAKU)

            lzkin = lzkin + wsyamt1 - wsyamt2
        End If

        strSQL = strSQL & wsyamt1 & ","
        strSQL = strSQL & wsyamt2 & ","
        ' ZANDAKA gets the balance after this row, because lzkin was updated just above. KURIKOSI
        ' receives lwZangaku unchanged.
        strSQL = strSQL & lzkin & ","
        strSQL = strSQL & lwZangaku & ","

        ' ZEI_KUBUN is written only when both the member's tax class and the entry's tax code are
        ' non-zero; otherwise the column is NULL.
        If CDbl(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            strSQL = strSQL & "NULL,"
        Else
            If CDbl(ReportData.ZEI_KUBUN_CD) = 0 Then
                strSQL = strSQL & "NULL,"
            Else
                strSQL = strSQL & ReportData.ZEI_KUBUN & ","
            End If
        End If
        ' rflg is the caller's day-end flag, 0 or 10, and fills KFLG, the last column.
        strSQL = strSQL & rflg

        strSQL = strSQL & ")"

        '---> オープン
        Try
            ' Each call opens, writes and closes its own connection, and this happens once for
            ' every report row.
            WW_DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            WW_DB.Open()

            '---> モード(更新系)
            WW_CMD = New OleDbCommand(strSQL, WW_DB)

            '---> テーブル更新 
            WW_CMD.ExecuteNonQuery()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            Return -1

        End Try

        '---> 戻り値(成功)
        fnReportDataInsert_Normal = 0
        WW_DB.Close()

    End Function

    ''' <summary>
    ''' Writes the month-total row. Receipts and payments are the totals passed in, the description
    ''' is the padded month number followed by the month-total label, the counter account is NULL,
    ''' and KFLG is 2. lzkin is ByVal here, so ZANDAKA shows the balance after the month's last
    ''' detail row and the caller's balance is not changed.
    ''' </summary>
    Public Function fnReportDataInsert_Total_Tuki(ByVal ReportData As clsfnReportDataInsert, _
                                             ByVal wlr As Decimal, _
                                             ByVal swnengou As String, _
                                             ByVal lzkin As Decimal, _
                                             ByVal lwZangaku As Decimal, _
                                             ByVal savTuki As Integer, _
                                             ByVal lwkarikei1 As Decimal, _
                                             ByVal lwkasikei1 As Decimal) As Integer
        '******************************************************************************
        '* 処理概要   : レポート用データの月計作成
        '* 戻り値     : 
        '* 備考       :
        '*            :
        '******************************************************************************

        '---> データベース関連
        Dim WW_DB As New OleDbConnection
        Dim WW_CMD As OleDbCommand
        Dim strSQL As String
        '***************************************************************************************
        '* レポート用データの取得
        '***************************************************************************************
        strSQL = ""
        strSQL = strSQL & "Insert Into REP_01("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "DENPYO_NEN,"
        strSQL = strSQL & "DENPYO_TUKI,"
        strSQL = strSQL & "DENPYO_HI,"
        strSQL = strSQL & "DENPYO_DATE,"
        strSQL = strSQL & "NENGOU,"
        strSQL = strSQL & "SYOUGOU,"
        strSQL = strSQL & "TEKIYOU_NAME,"
        strSQL = strSQL & "AITE_NAME,"
        strSQL = strSQL & "NYUUKIN,"
        strSQL = strSQL & "SYUKKINN,"
        strSQL = strSQL & "ZANDAKA,"
        strSQL = strSQL & "KURIKOSI,"
        strSQL = strSQL & "ZEI_KUBUN,"
        strSQL = strSQL & "KFLG"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & wlr & ","
        strSQL = strSQL & ReportData.KAIINN_NO & ","
        strSQL = strSQL & ReportData.KAIINN_SNO & ","
        strSQL = strSQL & common.NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        strSQL = strSQL & ReportData.DENPYO_TUKI & ","
        strSQL = strSQL & ReportData.DENPYO_HI & ","
        strSQL = strSQL & ReportData.DENPYO_DATE & ","
        strSQL = strSQL & common.VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        strSQL = strSQL & ReportData.KAIINN_SYOUGOU & ","

        ' savTuki is formatted to two digits, so 4 gives "04". The leading spaces are stored as
        ' part of the text.
        strSQL = strSQL & common.VC2("       " & Format(savTuki, "00") & "月 計") & ","
        strSQL = strSQL & "NULL,"

        strSQL = strSQL & lwkarikei1 & ","
        strSQL = strSQL & lwkasikei1 & ","
        strSQL = strSQL & lzkin & ","
        strSQL = strSQL & lwZangaku & ","

        If CInt(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            strSQL = strSQL & "NULL,"
        Else
            If CInt(ReportData.ZEI_KUBUN_CD) = 0 Then
                strSQL = strSQL & "NULL,"
            Else
                strSQL = strSQL & ReportData.ZEI_KUBUN & ","
            End If
        End If
        ' KFLG 2 sets month totals apart from detail rows (0 or 10), cumulative rows (3) and blank
        ' rows (9).
        strSQL = strSQL & "2"

        strSQL = strSQL & ")"

        '---> オープン
        Try
            WW_DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            WW_DB.Open()

            '---> モード(更新系)
            WW_CMD = New OleDbCommand(strSQL, WW_DB)

            '---> テーブル更新 
            WW_CMD.ExecuteNonQuery()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            Return -1

        End Try

        '---> 戻り値(成功)
        fnReportDataInsert_Total_Tuki = 0
        WW_DB.Close()

    End Function
    ''' <summary>
    ''' Same layout as the month-total row, but the description is the cumulative label and KFLG is
    ''' 3. The debit and credit totals come from the cumulative fnApp_ZenKei2 call, and the balance
    ''' is passed ByVal and left unchanged.
    ''' </summary>
    Public Function fnReportDataInsert_Total_Ruikei(ByVal ReportData As clsfnReportDataInsert, _
                                             ByVal wlr As Decimal, _
                                             ByVal swnengou As String, _
                                             ByVal lzkin As Decimal, _
                                             ByVal lwZangaku As Decimal, _
                                             ByVal lwkarikei1 As Decimal, _
                                             ByVal lwkasikei1 As Decimal) As Integer
        '******************************************************************************
        '* 処理概要   : レポート用データの累計作成
        '* 戻り値     : 
        '* 備考       :
        '*            :
        '******************************************************************************

        '---> データベース関連
        Dim WW_DB As New OleDbConnection
        Dim WW_CMD As OleDbCommand
        Dim strSQL As String
        '***************************************************************************************
        '* レポート用データの取得
        '***************************************************************************************
        strSQL = ""
        strSQL = strSQL & "Insert Into REP_01("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "DENPYO_NEN,"
        strSQL = strSQL & "DENPYO_TUKI,"
        strSQL = strSQL & "DENPYO_HI,"
        strSQL = strSQL & "DENPYO_DATE,"
        strSQL = strSQL & "NENGOU,"
        strSQL = strSQL & "SYOUGOU,"
        strSQL = strSQL & "TEKIYOU_NAME,"
        strSQL = strSQL & "AITE_NAME,"
        strSQL = strSQL & "NYUUKIN,"
        strSQL = strSQL & "SYUKKINN,"
        strSQL = strSQL & "ZANDAKA,"
        strSQL = strSQL & "KURIKOSI,"
        strSQL = strSQL & "ZEI_KUBUN,"
        strSQL = strSQL & "KFLG"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & wlr & ","
        strSQL = strSQL & ReportData.KAIINN_NO & ","
        strSQL = strSQL & ReportData.KAIINN_SNO & ","
        strSQL = strSQL & common.NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        strSQL = strSQL & ReportData.DENPYO_TUKI & ","
        strSQL = strSQL & ReportData.DENPYO_HI & ","
        strSQL = strSQL & ReportData.DENPYO_DATE & ","
        strSQL = strSQL & common.VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        strSQL = strSQL & ReportData.KAIINN_SYOUGOU & ","

        strSQL = strSQL & common.VC2("       累     計") & ","
        strSQL = strSQL & "NULL,"

        strSQL = strSQL & lwkarikei1 & ","
        strSQL = strSQL & lwkasikei1 & ","
        strSQL = strSQL & lzkin & ","
        strSQL = strSQL & lwZangaku & ","

        If CInt(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            strSQL = strSQL & "NULL,"
        Else
            If CInt(ReportData.ZEI_KUBUN_CD) = 0 Then
                strSQL = strSQL & "NULL,"
            Else
                strSQL = strSQL & ReportData.ZEI_KUBUN & ","
            End If
        End If
        strSQL = strSQL & "3"

        strSQL = strSQL & ")"

        '---> オープン
        Try
            WW_DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            WW_DB.Open()

            '---> モード(更新系)
            WW_CMD = New OleDbCommand(strSQL, WW_DB)

            '---> テーブル更新 
            WW_CMD.ExecuteNonQuery()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            Return -1

        End Try

        '---> 戻り値(成功)
        fnReportDataInsert_Total_Ruikei = 0
        WW_DB.Close()

    End Function

    ''' <summary>
    ''' Writes the spacer row that follows each month's totals. The description and counter account
    ''' are NULL and KFLG is 9. The amount, balance and tax columns are still filled from the same
    ''' arguments as the cumulative row.
    ''' </summary>
    Public Function fnReportDataInsert_Blank(ByVal ReportData As clsfnReportDataInsert, _
                                             ByVal wlr As Decimal, _
                                             ByVal swnengou As String, _
                                             ByVal lzkin As Decimal, _
                                             ByVal lwZangaku As Decimal, _
                                             ByVal lwkarikei1 As Decimal, _
                                             ByVal lwkasikei1 As Decimal) As Integer
        '******************************************************************************
        '* 処理概要   : レポート用データの空白行
        '* 戻り値     : 
        '* 備考       :
        '*            :
        '******************************************************************************

        '---> データベース関連
        Dim WW_DB As New OleDbConnection
        Dim WW_CMD As OleDbCommand
        Dim strSQL As String
        '***************************************************************************************
        '* レポート用データの取得
        '***************************************************************************************
        strSQL = ""
        strSQL = strSQL & "Insert Into REP_01("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "DENPYO_NEN,"
        strSQL = strSQL & "DENPYO_TUKI,"
        strSQL = strSQL & "DENPYO_HI,"
        strSQL = strSQL & "DENPYO_DATE,"
        strSQL = strSQL & "NENGOU,"
        strSQL = strSQL & "SYOUGOU,"
        strSQL = strSQL & "TEKIYOU_NAME,"
        strSQL = strSQL & "AITE_NAME,"
        strSQL = strSQL & "NYUUKIN,"
        strSQL = strSQL & "SYUKKINN,"
        strSQL = strSQL & "ZANDAKA,"
        strSQL = strSQL & "KURIKOSI,"
        strSQL = strSQL & "ZEI_KUBUN,"
        strSQL = strSQL & "KFLG"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & wlr & ","
        strSQL = strSQL & ReportData.KAIINN_NO & ","
        strSQL = strSQL & ReportData.KAIINN_SNO & ","
        strSQL = strSQL & common.NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        strSQL = strSQL & ReportData.DENPYO_TUKI & ","
        strSQL = strSQL & ReportData.DENPYO_HI & ","
        strSQL = strSQL & ReportData.DENPYO_DATE & ","
        strSQL = strSQL & common.VC2(Microsoft.VisualBasic.Left(swnengou, 2)) & ","
        strSQL = strSQL & ReportData.KAIINN_SYOUGOU & ","

        strSQL = strSQL & "NULL,"
        strSQL = strSQL & "NULL,"

        strSQL = strSQL & lwkarikei1 & ","
        strSQL = strSQL & lwkasikei1 & ","
        strSQL = strSQL & lzkin & ","
        strSQL = strSQL & lwZangaku & ","

        If CInt(ReportData.KAIINN_ZEIKUBUN) = 0 Then
            strSQL = strSQL & "NULL,"
        Else
            If CInt(ReportData.ZEI_KUBUN_CD) = 0 Then
                strSQL = strSQL & "NULL,"
            Else
                strSQL = strSQL & ReportData.ZEI_KUBUN & ","
            End If
        End If
        strSQL = strSQL & "9"

        strSQL = strSQL & ")"

        '---> オープン
        Try
            WW_DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            WW_DB.Open()

            '---> モード(更新系)
            WW_CMD = New OleDbCommand(strSQL, WW_DB)

            '---> テーブル更新 
            WW_CMD.ExecuteNonQuery()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If WW_DB.State = ConnectionState.Open Then
                WW_DB.Close()
            End If
            Return -1

        End Try

        '---> 戻り値(成功)
        fnReportDataInsert_Blank = 0
        WW_DB.Close()

    End Function

    ''' <summary>
    ''' Turns a typed month/day into month/day form when, placed in the year from fnApp_ConvNen, it
    ''' forms a valid date. Empty or invalid input is returned unchanged. Without a slash the input
    ''' is read as a number padded to four digits: "401" becomes "0401", then "yyyy/04/01", and the
    ''' result is "04/01".
    ''' </summary>
    Public Function fnTukihi_LostFocus(ByVal workTxt As String) As String
        '******************************************************************************
        '* 処理概要   : 入力された月日の妥当性チェックを行う。
        '*
        '* 戻り値     :
        '*
        '* 備考       :
        '*            :
        '*
        '******************************************************************************
        '------------------------------------------------------------------------------
        '* ローカル変数の定義
        '------------------------------------------------------------------------------
        Dim Idx As Integer          '---> インデックス

        Dim retStr As String
        Dim Nen As String

        fnTukihi_LostFocus = workTxt 'TextBoxの値を変更しない場合、元の値を返す

        If Trim(workTxt) <> "" Then

            Nen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, workTxt)

            '------------------------------------------------------------------------------
            '* 入力文字列にスラッシュが無い場合は追加する
            '------------------------------------------------------------------------------
            Idx = InStr(1, workTxt, "/")
            ' With a slash the text is used as typed, so "4/1" in 2024 gives "2024/4/1" and
            ' returns "4/1" without padding.
            If Idx = 0 Then
                '------------------------------------------------------------------------------
                '* スラッシュ以前の文字列は月、スラッシュ以降の文字列が日を表すと判断し
                '* スラッシュが無い場合、追加
                '------------------------------------------------------------------------------
                retStr = Format(CInt(workTxt), "0000")
                retStr = Nen & "/" & Microsoft.VisualBasic.Left(retStr, 2) & "/" & Microsoft.VisualBasic.Right(retStr, 2)
            Else
                retStr = Nen & "/" & workTxt
            End If

            ' Mid from character 6 drops the year and its slash, which assumes a four-character
            ' year from fnApp_ConvNen.
            If IsDate(retStr) = True Then
                fnTukihi_LostFocus = Mid(retStr, 6, 5)
            End If
        End If

    End Function

#End Region

    ''' <summary>
    ''' Enter moves focus to the next tab stop, wrapping around at the end, and the key is marked
    ''' handled.
    ''' </summary>
    Private Sub FrmJ400_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The matching KeyPress for Return is swallowed too, so the Enter that moved focus is not also
    ''' delivered as a character.
    ''' </summary>
    Private Sub FrmJ400_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Centers and shows the form, ends the whole process if another process with the same name is
    ''' running, loads the member, and fills the default range. The start box comes from the fiscal
    ''' start day and the end box from the fiscal year's last date.
    ''' </summary>
    Private Sub FrmJ400_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '******************************************************************************
        '* 処理概要   : フォームロード処理
        '*            :
        '*
        '* 戻り値     :  なし
        '*            :
        '*
        '* 備考       :
        '*
        '******************************************************************************

        '----------------------------------------------------------
        '* ローカル変数の定義
        '----------------------------------------------------------
        '---> エラーフラグ
        Dim wFnReturn As Integer
        Dim CurYear As String

        '----------------------------------------------------------
        '* フォームの初期設定
        '----------------------------------------------------------

        '---> タイトル作成
        Me.Text = "青色会計ソフトVer5.0<現金出納帳>"

        '---> フォームの初期位置設定
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2

        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        '---> フォームを表示する
        Me.Visible = True

        '----------------------------------------------------------
        '* アプリケーションの二重起動チェック処理
        '----------------------------------------------------------
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' 同じアプリケーションが起動している場合

            '---> エラー表示後終了
            Beep()
            ' The End that follows terminates the application immediately, without the usual form
            ' closing.
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End If

        Cursor = Cursors.WaitCursor

        '----------------------------------------------------------
        '* メニューのタイトルを初期化する
        '----------------------------------------------------------
        objKaiinn = New clsKaiinn   '---> 会員名
        objKamoku = New clsKamoku   '---> 科目名

        ' The member lookup runs with empty arguments. A result of 1 means no member is set and
        ' ends the program with a message; any other non-zero value ends it silently.
        wFnReturn = fnApp_GetKaiinnInfo("", "")

        Cursor = Cursors.Default

        If wFnReturn = 1 Then
            Beep()
            MessageBox.Show("対象会員が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        ElseIf wFnReturn <> 0 Then

            End
        End If

        '----------------------------------------------------------
        '* 初期値をセット
        '----------------------------------------------------------
        lblSyougou.Text = ""
        cmbInput.SelectedIndex = 0

        ' spubYear takes the member's year before the range boxes are filled, and Kisyunbi 401
        ' shows as "04/01". The end box takes characters 5-6 and the last two characters of
        ' fnApp_KaikeiLastDate, so a yyyymmdd result such as 20250331 gives "03/31".
        spubYear = objKaiinn.Nen
        txtKaisiTukihi.Text = Microsoft.VisualBasic.Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & "/" & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        CurYear = fnApp_KaikeiLastDate(spubYear)
        txtSyuuryouTukihi.Text = Mid(CurYear, 5, 2) & "/" & Microsoft.VisualBasic.Right(CurYear, 2)
        txtSno.Focus()


    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        '******************************************************************************
        '* 処理概要   : 「ＥＮＤ」ボタンがクリックされた時の処理
        '*            :
        '*
        '* 戻り値     :  なし
        '*            :
        '*
        '* 備考       :
        '*
        '******************************************************************************

        '----------------------------------------------------------
        '* アプリケーション終了
        '----------------------------------------------------------
        Me.Close()

    End Sub

    Private Sub txtKaisiTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.Enter
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目にフォーカスが遷移した時のイベント
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_Enter"と付ける
        '*
        '******************************************************************************

        txtKaisiTukihi.SelectAll()

    End Sub

    Private Sub txtSyuuryouTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.Enter
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目にフォーカスが遷移した時のイベント
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_Enter"と付ける
        '*
        '******************************************************************************

        txtSyuuryouTukihi.SelectAll()

    End Sub

    Private Sub txtSno_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.Enter
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目にフォーカスが遷移した時のイベント
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_Enter"と付ける
        '*
        '******************************************************************************

        txtSno.SelectAll()

    End Sub

    Private Sub txtKaisiTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtKaisiTukihi.MouseDown
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目をクリックされた時のイベント
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_MouseDown"と付ける
        '*
        '******************************************************************************

        txtKaisiTukihi.SelectAll()

    End Sub

    ''' <summary>
    ''' fnAppChkTextBox receives each key typed into the end box. The start box uses the same
    ''' arguments, 5 and 1, while the branch box uses 1 and 0.
    ''' </summary>
    Private Sub txtSyuuryouTukihi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSyuuryouTukihi.KeyPress
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目におけるキーが押された時のイベント 
        '*            : ファンクション共通にある fnAppChkTextBoxを呼ぶ仮称関数
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_KeyPress"と付ける
        '*
        '******************************************************************************

        Call fnAppChkTextBox(Me.txtSyuuryouTukihi, e, 5, 1)

    End Sub

    Private Sub txtSyuuryouTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSyuuryouTukihi.MouseDown
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目をクリックされた時のイベント
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_MouseDown"と付ける
        '*
        '******************************************************************************

        txtSyuuryouTukihi.SelectAll()

    End Sub

    Private Sub txtSno_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSno.KeyPress
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目におけるキーが押された時のイベント 
        '*            : ファンクション共通にある fnAppChkTextBoxを呼ぶ仮称関数
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_KeyPress"と付ける
        '*
        '******************************************************************************

        Call fnAppChkTextBox(Me.txtSno, e, 1, 0)

    End Sub

    Private Sub txtSno_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSno.MouseDown
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目をクリックされた時のイベント
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_MouseDown"と付ける
        '*
        '******************************************************************************

        txtSno.SelectAll()

    End Sub

    ''' <summary>
    ''' The start box is normalized as soon as focus leaves it. cmdPrint_Click repeats the same
    ''' normalization and also rejects invalid input.
    ''' </summary>
    Private Sub txtKaisiTukihi_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.Validated
        '******************************************************************************
        '* 処理概要   : フォーカスが失われた時に発生するイベント。 
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_Validated"と付ける
        '*            :
        '******************************************************************************

        txtKaisiTukihi.Text = fnTukihi_LostFocus(txtKaisiTukihi.Text)

    End Sub

    Private Sub txtSyuuryouTukihi_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.Validated
        '******************************************************************************
        '* 処理概要   : フォーカスが失われた時に発生するイベント。 
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_Validated"と付ける
        '*            :
        '******************************************************************************

        txtSyuuryouTukihi.Text = fnTukihi_LostFocus(txtSyuuryouTukihi.Text)

    End Sub

    ''' <summary>
    ''' The branch number is normalized through CInt, so "007" becomes "7". The name label is filled
    ''' when the lookup returns 0 and cleared otherwise; WW_Loop holds that return code.
    ''' </summary>
    Private Sub txtSno_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.Validated
        '******************************************************************************
        '* 処理概要   : フォーカスが失われた時に発生するイベント。 
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_Validated"と付ける
        '*            :
        '******************************************************************************


        '----------------------------------------------------------
        '* ローカル変数定義
        '----------------------------------------------------------
        Dim WW_Loop As Integer      '---> ループ用カウンタ

        '----------------------------------------------------------
        '* 枝番入力チェック処理呼び出し
        '----------------------------------------------------------
        If Trim(txtSno.Text) <> "" Then
            txtSno.Text = Format(CInt(txtSno.Text), "0")

            WW_Loop = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSno.Text)

            If WW_Loop = 0 Then
                lblSyougou.Text = objKaiinn.Syougou
            Else
                lblSyougou.Text = ""
            End If
        Else
            lblSyougou.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Handles both the print and the preview buttons. It checks that start and end are present and
    ''' valid, rewrites them as MM/dd, and rejects a start later than the end or an empty branch. It
    ''' then runs the report under a wait cursor.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click, cmdPrev.Click
        '******************************************************************************
        '* 処理概要   : 'プレビュー'or'印刷'ボタンがクリックされた時の処理
        '*            :
        '*
        '* 戻り値     :  なし
        '*            :
        '*
        '* 備考       :
        '*
        '******************************************************************************
        Dim WW_Loop As Integer      '---> ループ用カウンタ
        Dim Wkay As String
        Dim Nen As String
        Dim Nend As String
        Dim WW_Nen1 As Long
        Dim WW_Nen2 As Long
        Dim WW_DEY As Integer

        '---> チェック処理----------------------------------------
        If Trim(txtKaisiTukihi.Text) = "" Then
            '---> 開始月日が入力されていない
            MessageBox.Show("開始月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()
            Exit Sub
        Else

            '----------------------------------------------------------
            '* 入力文字列にスラッシュが無い場合は追加する
            '----------------------------------------------------------
            Wkay = Trim(txtKaisiTukihi.Text)
            ' Nen keeps the start year so that the range check below compares full dates, not just
            ' month and day.
            Nen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, Wkay)
            WW_DEY = InStr(1, Wkay, "/")
            If WW_DEY = 0 Then

                '------------------------------------------------------------------------------
                '* スラッシュ以前の文字列は月、スラッシュ以降の文字列が日を表すと判断し
                '* スラッシュが無い場合、追加
                '------------------------------------------------------------------------------
                Wkay = Format(CInt(Wkay), "0000")
                ' Example: "401" is padded to "0401" and becomes "yyyy/04/01" before the date
                ' check.
                Wkay = Nen & "/" & Microsoft.VisualBasic.Left(Wkay, 2) & "/" & Microsoft.VisualBasic.Right(Wkay, 2)
            Else
                Wkay = Nen & "/" & Wkay
            End If

            If IsDate(Wkay) = True Then
                ' Written back as MM/DD whatever was typed ("2/1" too), as the code below reads it.
                txtKaisiTukihi.Text = Format(CDate(Wkay), "MM/dd")
            Else
                Beep()
                MessageBox.Show("開始月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtKaisiTukihi.SelectAll()
                txtKaisiTukihi.Focus()
                Exit Sub
            End If
        End If

        If Trim(txtSyuuryouTukihi.Text) = "" Then
            '---> 終了月日が入力されていない
            MessageBox.Show("終了月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtSyuuryouTukihi.SelectAll()
            txtSyuuryouTukihi.Focus()
            Exit Sub
        Else

            '----------------------------------------------------------
            '* 入力文字列にスラッシュが無い場合は追加する
            '----------------------------------------------------------
            Wkay = Trim(txtSyuuryouTukihi.Text)
            Nend = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, Wkay)
            WW_DEY = InStr(1, Wkay, "/")
            If WW_DEY = 0 Then

                '------------------------------------------------------------------------------
                '* スラッシュ以前の文字列は月、スラッシュ以降の文字列が日を表すと判断し
                '* スラッシュが無い場合、追加
                '------------------------------------------------------------------------------
                Wkay = Format(CInt(Wkay), "0000")
                Wkay = Nend & "/" & Microsoft.VisualBasic.Left(Wkay, 2) & "/" & Microsoft.VisualBasic.Right(Wkay, 2)
            Else
                Wkay = Nend & "/" & Wkay
            End If

            If IsDate(Wkay) = True Then
                txtSyuuryouTukihi.Text = Format(CDate(Wkay), "MM/dd")
            Else
                Beep()
                MessageBox.Show("終了月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSyuuryouTukihi.SelectAll()
                txtSyuuryouTukihi.Focus()
                Exit Sub
            End If
        End If

        ' Start and end are compared as yyyymmdd numbers, each built with its own year, for
        ' example 20240401 against 20250331. An end in the next calendar year therefore still
        ' counts as later.
        WW_Nen1 = CLng(Nen & Microsoft.VisualBasic.Left(txtKaisiTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtKaisiTukihi.Text, 2))
        WW_Nen2 = CLng(Nend & Microsoft.VisualBasic.Left(txtSyuuryouTukihi.Text, 2) & Microsoft.VisualBasic.Right(txtSyuuryouTukihi.Text, 2))

        If WW_Nen1 > WW_Nen2 Then
            '---> 開始月日＞終了月日の場合
            Beep()
            MessageBox.Show("月日の範囲指定が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtKaisiTukihi.SelectAll()
            txtKaisiTukihi.Focus()
            Exit Sub
        End If

        If Trim(txtSno.Text) = "" Then
            '---> 枝番
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtSno.SelectAll()
            txtSno.Focus()
            Exit Sub
        End If

        '----------------------------------------------------------
        '* カーソル変更
        '----------------------------------------------------------
        Cursor = Cursors.WaitCursor

        '----------------------------------------------------------
        '* "印刷・プレビュー"ボタンを押されるとActiveXControlが印字処理をする関数を呼ぶ
        '----------------------------------------------------------
        If CInt(sender.TabIndex) = 10 Then
            '---> 印刷
            WW_Loop = 0
        Else
            '---> プレビュー
            WW_Loop = 1
        End If

        ' The buttons are told apart by their TabIndex: 10 selects print (0) and anything else
        ' selects preview (1).
        Call fnReportControl(WW_Loop)

        Cursor = Cursors.Default

    End Sub

    Private Sub txtKaisiTukihi_KeyPress(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKaisiTukihi.KeyPress
        '******************************************************************************
        '* 処理概要   : 処理対象の入力項目におけるキーが押された時のイベント 
        '*            : ファンクション共通にある fnAppChkTextBoxを呼ぶ仮称関数
        '* 戻り値     :  なし
        '* 備考       :
        '*            : この項目の名前の付け方は、必ず dgName & "_KeyPress"と付ける
        '*
        '******************************************************************************

        Call fnAppChkTextBox(txtKaisiTukihi, e, 5, 1)

    End Sub

    ''' <summary>
    ''' The first entry keeps the member's year and any other entry uses the following year, so
    ''' month/days typed after this are resolved in that year. The formatted string is converted
    ''' back to Integer when it is assigned to spubYear.
    ''' </summary>
    Private Sub cmbInput_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInput.SelectedIndexChanged
        '******************************************************************************
        '* 処理概要   : 対象年度に変化があった時点で発生するイベント。
        '*            :
        '*
        '* 戻り値     :  なし
        '*            :
        '*
        '* 備考       :
        '*
        '******************************************************************************
        If cmbInput.SelectedIndex = 0 Then
            spubYear = objKaiinn.Nen
        Else
            spubYear = Format(objKaiinn.Nen + 1, "0000")
        End If

    End Sub


    Private Sub txtSno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSno.TextChanged

    End Sub

    Private Sub txtKaisiTukihi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.TextChanged

    End Sub

    Private Sub txtKaisiTukihi_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKaisiTukihi.KeyDown

    End Sub
End Class

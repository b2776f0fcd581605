' Builds a monthly profit-and-loss report. For each month in a chosen range, it reads the member's
' accounts, works out each account's prior balance, debit and credit for the month, and closing
' balance, and writes them to the REP_03 work table along with computed subtotal and difference
' rows; it then prints or previews the report object. The print and preview buttons check the
' month and branch-number boxes and then call fnReportControl. fnReportControl clears REP_03 on
' its own connection, then opens one connection with one transaction and calls fnReportDataInsert
' once per month in calendar order. fnReportDataInsert reads accounts on a second connection and
' writes every row through fnInsertData or fnInsertNull on the caller's connection and
' transaction, so all months commit or roll back together. Member and account state lives in the
' shared commonApp.objKaiinn and objKamoku objects, which the Load handler creates and fills
' before either button can run a report.
Imports System.Data.OleDb

Public Class FrmJ600
    '損益
    Function fnAbs(ByVal data1 As Decimal, ByVal data2 As Decimal) As Decimal

        ' Returns the gap between the two amounts whatever their order, so 300 and 500 give 200
        ' and so do 500 and 300. The difference rows use it to place the change between a prior
        ' balance and a closing balance on one side only, debit or credit.
        If data1 > data2 Then
            fnAbs = data1 - data2
        Else
            fnAbs = data2 - data1
        End If

    End Function
    ''' <summary>
    ''' Writes one report row for an account or a computed total. The column list and the VALUES
    ''' list are built in the same order, so a column added to one must go at the same position in
    ''' the other. The statement runs on the caller's connection and transaction, so the row commits
    ''' or rolls back with the rest of the range. Returns 0 on success. On any exception it shows
    ''' the message and returns -1, and the caller does the rollback.
    ''' </summary>
    Public Function fnInsertData(ByVal cn As OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal wlr As Integer, ByVal objData As clsData1) As Integer

        Dim cm As New OleDb.OleDbCommand
        Dim SqlStr As String = ""

        SqlStr = ""
        SqlStr = SqlStr & "Insert Into REP_03("
        SqlStr = SqlStr & "SYLAL_NO,"                             '損益計算書等データ連番
        SqlStr = SqlStr & "KAIINN_NO,"                            '会員_NO
        SqlStr = SqlStr & "KAIINN_SNO,"                           '会員_Sno
        SqlStr = SqlStr & "DENPYO_NEN_F,"                         '伝票_年（開始）
        SqlStr = SqlStr & "DENPYO_TUKI_F,"                        '伝票_月（開始）
        SqlStr = SqlStr & "DENPYO_HI_F,"                          '伝票_日 （開始）
        SqlStr = SqlStr & "DENPYO_DATE_F,"                        '伝票_日付（開始）
        SqlStr = SqlStr & "DENPYO_NEN_T,"                         '伝票_年（終了）
        SqlStr = SqlStr & "DENPYO_TUKI_T,"                        '伝票_月（終了）
        SqlStr = SqlStr & "DENPYO_HI_T,"                          '伝票_日 （終了）
        SqlStr = SqlStr & "DENPYO_DATE_T,"                        '伝票_日付（終了）
        SqlStr = SqlStr & "NENGOU_F,"                             '年号（開始）
        SqlStr = SqlStr & "NENGOU_T,"                             '年号（終了）
        SqlStr = SqlStr & "TATE1,"                                '縦1
        SqlStr = SqlStr & "TATE2,"                                '縦2
        SqlStr = SqlStr & "SYOUGOU,"                              '商号
        SqlStr = SqlStr & "KAMOKU,"                               '想定科目
        SqlStr = SqlStr & "ZENZANDAKA,"                           '前残
        SqlStr = SqlStr & "KARIKATA,"                             '借方
        SqlStr = SqlStr & "KASIKATA,"                             '貸方
        SqlStr = SqlStr & "ZANDAKA,"                              '残高
        SqlStr = SqlStr & "LAYOUT_FLG"                            'レイアウトフラグ
        SqlStr = SqlStr & ") VALUES ("
        ' wlr becomes SYLAL_NO, the running row number kept by fnReportDataInsert. It restarts at
        ' 1 for each month, so rows of different months share numbers and are told apart by their
        ' date columns.
        SqlStr = SqlStr & wlr & ","
        ' Member and branch numbers come from the shared member object loaded by
        ' fnApp_GetKaiinnInfo, not from objData, so that call must have succeeded first.
        SqlStr = SqlStr & commonApp.objKaiinn.KaiinnNo & ","
        SqlStr = SqlStr & commonApp.objKaiinn.KaiinnSno & ","
        ' swnengou1 is built as a two-character era prefix followed by a two-digit era year, so
        ' characters 3 and 4 are the era year; for era year 5 they read 05.
        SqlStr = SqlStr & common.NCK(Trim(Mid(objData.swnengou1, 3, 2)), "NULL") & ","
        ' workKaisiBi is an eight-character year, month and day string, so characters 5-6 are the
        ' month and the last two the day. These values and the full string are appended without
        ' quotes, as numbers.
        SqlStr = SqlStr & Mid(objData.workKaisiBi, 5, 2) & ","
        SqlStr = SqlStr & Strings.Right(objData.workKaisiBi, 2) & ","
        SqlStr = SqlStr & objData.workKaisiBi & ","

        ' The end-of-period columns slice swnengou2 and workSyuuryouBi the same way the start
        ' columns slice the start strings.
        SqlStr = SqlStr & common.NCK(Trim(Mid(objData.swnengou2, 3, 2)), "NULL") & ","
        SqlStr = SqlStr & Mid(objData.workSyuuryouBi, 5, 2) & ","
        SqlStr = SqlStr & Strings.Right(objData.workSyuuryouBi, 2) & ","
        SqlStr = SqlStr & objData.workSyuuryouBi & ","

        ' The first two characters of each era string are the era name, or two full-width spaces
        ' when the era index lies past the known names.
        SqlStr = SqlStr & common.VC2(Strings.Left(objData.swnengou1, 2)) & ","
        SqlStr = SqlStr & common.VC2(Strings.Left(objData.swnengou2, 2)) & ","
        ' tate1 and tate2 each hold one character or an empty string; fnReportDataInsert picks
        ' them so that the side columns spell labels down consecutive rows.
        SqlStr = SqlStr & common.VC2(objData.tate1) & ","
        SqlStr = SqlStr & common.VC2(objData.tate2) & ","
        SqlStr = SqlStr & common.VC2(commonApp.objKaiinn.Syougou) & ","
        SqlStr = SqlStr & common.VC2(objData.Kamoku_SonName) & ","
        SqlStr = SqlStr & common.ZCK(objData.ZenZandaka, "NULL") & ","
        SqlStr = SqlStr & common.ZCK(objData.KariKei, "NULL") & ","
        SqlStr = SqlStr & common.ZCK(objData.KasiKei, "NULL") & ","
        SqlStr = SqlStr & common.ZCK(objData.Zandaka, "NULL") & ","
        ' LayoutFlg is the last value, so it has no trailing comma. fnReportDataInsert either
        ' picks it from the row position or fixes it for each summary row.
        SqlStr = SqlStr & objData.LayoutFlg
        SqlStr = SqlStr & ")"

        Try
            ' The command created at declaration is replaced here. The command must be given tran
            ' because OleDb refuses to run a command without it while its connection has a pending
            ' local transaction.
            cm = New OleDb.OleDbCommand(SqlStr, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' After this -1, fnReportDataInsert rolls the transaction back and shows its own
            ' second message.
            fnInsertData = -1
            Exit Function
        End Try

        fnInsertData = 0


    End Function
    ''' <summary>
    ''' Writes a spacer row with the same columns as fnInsertData. Only the row number, member
    ''' numbers, era and date columns and the trade name are filled; the side characters, account
    ''' name and all four amounts are NULL, and the layout flag is fixed at 6. It is called only
    ''' from the Div-not-0 branch, right after the income subtotal, and uses up one row number.
    ''' Returns 0, or -1 after showing the exception message.
    ''' </summary>
    Public Function fnInsertNull(ByVal cn As OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal wlr As Integer, ByVal objdata As clsData1) As Integer

        Dim cm As New OleDbCommand
        Dim SqlStr As String = ""

        SqlStr = ""
        SqlStr = SqlStr & "Insert Into REP_03("
        SqlStr = SqlStr & "SYLAL_NO,"                             '損益計算書等データ連番
        SqlStr = SqlStr & "KAIINN_NO,"                            '会員_NO
        SqlStr = SqlStr & "KAIINN_SNO,"                           '会員_Sno
        SqlStr = SqlStr & "DENPYO_NEN_F,"                         '伝票_年（開始）
        SqlStr = SqlStr & "DENPYO_TUKI_F,"                        '伝票_月（開始）
        SqlStr = SqlStr & "DENPYO_HI_F,"                          '伝票_日 （開始）
        SqlStr = SqlStr & "DENPYO_DATE_F,"                        '伝票_日付（開始）
        SqlStr = SqlStr & "DENPYO_NEN_T,"                         '伝票_年（終了）
        SqlStr = SqlStr & "DENPYO_TUKI_T,"                        '伝票_月（終了）
        SqlStr = SqlStr & "DENPYO_HI_T,"                          '伝票_日 （終了）
        SqlStr = SqlStr & "DENPYO_DATE_T,"                        '伝票_日付（終了）
        SqlStr = SqlStr & "NENGOU_F,"                             '年号（開始）
        SqlStr = SqlStr & "NENGOU_T,"                             '年号（終了）
        SqlStr = SqlStr & "TATE1,"                                '縦1
        SqlStr = SqlStr & "TATE2,"                                '縦2
        SqlStr = SqlStr & "SYOUGOU,"                              '商号
        SqlStr = SqlStr & "KAMOKU,"                               '想定科目
        SqlStr = SqlStr & "ZENZANDAKA,"                           '前残
        SqlStr = SqlStr & "KARIKATA,"                             '借方
        SqlStr = SqlStr & "KASIKATA,"                             '貸方
        SqlStr = SqlStr & "ZANDAKA,"                              '残高
        SqlStr = SqlStr & "LAYOUT_FLG"                            'レイアウトフラグ
        SqlStr = SqlStr & ") VALUES ("
        SqlStr = SqlStr & wlr & ","
        SqlStr = SqlStr & commonApp.objKaiinn.KaiinnNo & ","
        SqlStr = SqlStr & commonApp.objKaiinn.KaiinnSno & ","
        SqlStr = SqlStr & common.NCK(Trim(Mid(objdata.swnengou1, 3, 2)), "NULL") & ","
        SqlStr = SqlStr & Mid(objdata.workKaisiBi, 5, 2) & ","
        SqlStr = SqlStr & Strings.Right(objdata.workKaisiBi, 2) & ","
        SqlStr = SqlStr & objdata.workKaisiBi & ","

        SqlStr = SqlStr & common.NCK(Trim(Mid(objdata.swnengou2, 3, 2)), "NULL") & ","
        SqlStr = SqlStr & Mid(objdata.workSyuuryouBi, 5, 2) & ","
        SqlStr = SqlStr & Strings.Right(objdata.workSyuuryouBi, 2) & ","
        SqlStr = SqlStr & objdata.workSyuuryouBi & ","

        SqlStr = SqlStr & common.VC2(Strings.Left(objdata.swnengou1, 2)) & ","
        SqlStr = SqlStr & common.VC2(Strings.Left(objdata.swnengou2, 2)) & ","
        ' TATE1, TATE2, KAMOKU and the four amount columns get NULL literals, in the same
        ' positions as the column list above.
        SqlStr = SqlStr & "NULL" & ","
        SqlStr = SqlStr & "NULL" & ","
        SqlStr = SqlStr & common.VC2(commonApp.objKaiinn.Syougou) & ","
        SqlStr = SqlStr & "NULL" & ","
        SqlStr = SqlStr & "NULL" & ","
        SqlStr = SqlStr & "NULL" & ","
        SqlStr = SqlStr & "NULL" & ","
        SqlStr = SqlStr & "NULL" & ","
        ' The layout flag for this spacer row is hard-coded rather than taken from objData.
        SqlStr = SqlStr & 6
        SqlStr = SqlStr & ")"

        ' Runs under the caller's transaction, as fnInsertData does, so the spacer row is kept or
        ' discarded with the report rows around it.
        Try
            cm = New OleDb.OleDbCommand(SqlStr, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnInsertNull = -1
            Exit Function
        End Try


        fnInsertNull = 0

    End Function
    ''' <summary>
    ''' Empties the REP_03 work table so each run starts from nothing. It uses its own connection
    ''' and no transaction, so the delete stays in place even if the later inserts roll back.
    ''' Returns 0, or -1 after showing the error; fnReportControl stops as soon as it gets -1.
    ''' </summary>
    Public Function fnReportDataDelete() As Integer

        Dim cn As New OleDb.OleDbConnection
        Dim cm As New OleDb.OleDbCommand
        Dim SqlStr As String = ""

        SqlStr = ""
        ' There is no WHERE clause, so rows for every member and branch are removed, not only the
        ' current one's.
        SqlStr = SqlStr & "Delete From REP_03"

        '接続文字列
        Try
            '接続文字列を設定
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"
            'データベースをオープン
            cn.Open()

            cm = New OleDb.OleDbCommand(SqlStr, cn)
            cm.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Opening may be the step that failed, so the connection is closed only if it is
            ' actually open.
            If cn.State = ConnectionState.Open Then cn.Close()
            fnReportDataDelete = -1
            Exit Function
        End Try

        fnReportDataDelete = 0

        'クローズ
        cn.Close()


    End Function
    ''' <summary>
    ''' Builds one month of report rows for month tuki in the current member's fiscal year. It
    ''' reloads the member for the branch in txtSNo, derives the month's start and end dates and
    ''' their era forms, then walks the member's accounts in KAMOKU_SONGNO order. For each account
    ''' it writes one row and adds its amounts into group totals; after the last account of a group
    ''' it writes subtotal and difference rows. All rows go through cnUpdate and tran, and this
    ''' method rolls tran back itself when an insert fails. On success nothing is assigned to the
    ''' result, so it returns the default 0.
    ''' </summary>
    Public Function fnReportDataInsert(ByVal cnUpdate As OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal tuki As Integer) As Integer

        Dim cmLoc As New OleDb.OleDbCommand
        Dim cnLocal As New OleDb.OleDbConnection
        Dim dr As OleDb.OleDbDataReader
        Dim SQLSTR As String
        Dim Kamoku_CD As String

        ' Group accumulators indexed 0 to 9, one array each for prior balance, debit, credit and
        ' closing balance. With Div 0: 0 is code 55, 1 is code 58, 2 is codes 56-57, 3 = 2 - 1, 4
        ' = 0 - 3, 5 is codes 59-83, 6 = 4 - 5, 7 is codes 84-86, 8 is codes 88-91 and 9 = 6 + 7 -
        ' 8. Otherwise: 0 is codes 55-57, 1 is codes 59-74, 2 is code 88, 3 = 0 - 1 and 4 = 3 - 2.
        ' They are local, so each month starts from zero.
        Dim ItemWork(9) As Decimal
        Dim ItemWorkKariKei(9) As Decimal
        Dim ItemWorkKasiKei(9) As Decimal
        Dim ItemWorkZandaka(9) As Decimal
        Dim workKariKei As Decimal
        Dim workKasiKei As Decimal

        Dim workZenKari As Decimal
        Dim workZenKasi As Decimal
        Dim workZenZan As Decimal

        Dim Tate1 As String
        Dim Tate2 As String
        Dim wRet As Integer
        Dim work As Decimal
        Dim pvCnt As Integer

        Dim workKaisiBi As String
        Dim workSyuuryouBi As String

        Dim nenTuki As String

        Dim swWorkDat As Date

        ' One data object is reused for every row of the month, and each insert reads it at call
        ' time. Each summary branch therefore resets the name, side characters, amounts and flag
        ' before writing.
        Dim objData As New clsData1

        ' Era names indexed by JapaneseCalendar.GetEra minus 1. An era number above the array
        ' length gets a blank prefix instead of an out-of-range index.
        Dim nArray() As String = {"明治", "大正", "昭和", "平成", "令和"}
        Dim lngEra As Integer
        Dim tajpCalendar As New Globalization.JapaneseCalendar

        '会員情報取得
        wRet = commonApp.fnApp_GetKaiinnInfo(commonApp.objKaiinn.KaiinnNo, txtSNo.Text)
        ' Reloads member data for the branch typed in txtSNo. Any non-zero result ends this month
        ' with -1 before any row is written.
        If wRet <> 0 Then
            fnReportDataInsert = -1
            Exit Function
        End If

        '期首日付取得　設定する年月を求める
        nenTuki = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, commonApp.objKaiinn.Nen, Format(tuki, "00") & Strings.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2))

        '開始年月日
        workKaisiBi = Format(CInt(nenTuki), "0000") & Format(tuki, "00") & Strings.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2)
        ' workKaisiBi, built just above, joins the four-digit year from fnApp_ConvNen, the
        ' two-digit month tuki and a day taken from the last two digits of Kisyunbi padded to
        ' four. For tuki 5 and Kisyunbi 401 the month and day parts are 05 and 01. The end string
        ' comes from fnApp_TukiLastDate for the same year and month.
        workSyuuryouBi = commonApp.fnApp_TukiLastDate(CInt(nenTuki), tuki)		'月の終了年月日

        Dim swWorkDat4 As String
        Dim swWorkDat5 As String

        ' Slash-separated copies of both dates let Year, Month and Day parse them into Date values
        ' for the era lookup. swWorkDat5 cuts the eight-character end string at characters 1-4,
        ' 5-6 and 7-8.
        swWorkDat4 = Format(CInt(nenTuki), "0000") & "/" & Format(tuki, "00") & "/" & Strings.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2)
        swWorkDat5 = Strings.Left(workSyuuryouBi, 4) & "/" & Mid(workSyuuryouBi, 5, 2) & "/" & Strings.Right(workSyuuryouBi, 2)


        swWorkDat = New Date(Year(swWorkDat4), Month(swWorkDat4), Microsoft.VisualBasic.DateAndTime.Day(swWorkDat4))

        ' Each era string is the era name, the era year padded to two digits, then the month and
        ' day with their unit characters. fnInsertData depends on the name taking exactly two
        ' characters and the year taking characters 3-4.
        lngEra = tajpCalendar.GetEra(swWorkDat)
        ' The fallback prefix is two full-width spaces, the same length as an era name, so the era
        ' year still sits at characters 3-4.
        If (lngEra > nArray.Length) Then
            objData.swnengou1 = "　　" & tajpCalendar.GetYear(swWorkDat).ToString("00") & "年" & Month(swWorkDat4) & "月" & Microsoft.VisualBasic.DateAndTime.Day(swWorkDat4) & "日"
        Else
            objData.swnengou1 = nArray(lngEra - 1) & tajpCalendar.GetYear(swWorkDat).ToString("00") & "年" & Month(swWorkDat4) & "月" & Microsoft.VisualBasic.DateAndTime.Day(swWorkDat4) & "日"
        End If

        ' The same conversion is repeated for the end date, giving swnengou2.
        swWorkDat = New Date(Year(swWorkDat5), Month(swWorkDat5), Microsoft.VisualBasic.DateAndTime.Day(swWorkDat5))

        lngEra = tajpCalendar.GetEra(swWorkDat)
        If (lngEra > nArray.Length) Then
            objData.swnengou2 = "　　" & tajpCalendar.GetYear(swWorkDat).ToString("00") & "年" & Month(swWorkDat5) & "月" & Microsoft.VisualBasic.DateAndTime.Day(swWorkDat5) & "日"
        Else
            objData.swnengou2 = nArray(lngEra - 1) & tajpCalendar.GetYear(swWorkDat).ToString("00") & "年" & Month(swWorkDat5) & "月" & Microsoft.VisualBasic.DateAndTime.Day(swWorkDat5) & "日"
        End If

        '
        'データ取得
        SQLSTR = ""
        SQLSTR = SQLSTR & "Select "
        SQLSTR = SQLSTR & "MKAMOKU_CD,"
        SQLSTR = SQLSTR & "KAMOKU_CD,"
        SQLSTR = SQLSTR & "KAMOKU_SONNAME"
        SQLSTR = SQLSTR & " From MST_KAMOKU"
        ' The member number is concatenated into the SQL text, while the branch number goes
        ' through the ? placeholder bound below.
        SQLSTR = SQLSTR & " Where KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        SQLSTR = SQLSTR & " And KAIINN_SNO = ?"
        ' Only accounts with KAMOKU_YOBI5 = 0 and a positive KAMOKU_SONGNO are listed. Their order
        ' sets both the row numbers and the point at which each group total is written.
        SQLSTR = SQLSTR & " And KAMOKU_YOBI5 = 0"
        SQLSTR = SQLSTR & " And KAMOKU_SONGNO > 0"
        SQLSTR = SQLSTR & " Order By KAMOKU_SONGNO"

        Try
            '接続文字列を設定
            cnLocal.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"
            'データベースをオープン
            cnLocal.Open()

            cmLoc = New OleDb.OleDbCommand(SQLSTR, cnLocal)
            ' OleDb fills ? placeholders by position, so this parameter fills the single ? above
            ' whatever its name. The text from txtSNo is assigned to an Integer parameter.
            cmLoc.Parameters.Add("@KAIINN_SNO", OleDb.OleDbType.Integer).Value = txtSNo.Text
            dr = cmLoc.ExecuteReader()

            ' pvCnt is the next SYLAL_NO. It advances for account rows and for every summary or
            ' spacer row, so the layout positions below count all rows written so far this month.
            pvCnt = 1
            Do While dr.Read
                '科目コード
                Kamoku_CD = Format(CInt(common.NCK(dr("KAMOKU_CD").ToString, "0")), "00")

                'From転送
                wRet = commonApp.fnApp_ZenZan(commonApp.objKaiinn.KaiinnSno, Kamoku_CD, Format(CInt(nenTuki), "0000") & Format(tuki, "00") & Strings.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2), workZenKari, workZenKasi, workZenZan, 1)
                ' Kamoku_CD, built just above, is the account code as two digits, so 7 becomes 07.
                ' fnApp_ZenZan, given the month's start date, supplies the prior balance
                ' workZenZan. A failure returns -1 without a rollback here; fnReportControl rolls
                ' back the whole range afterwards.
                If wRet <> 0 Then
                    fnReportDataInsert = -1
                    If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                    Exit Function
                End If
                ' fnApp_ZenKei2 supplies the month's debit and credit totals for the start and end
                ' strings. A failure is handled the same way as above.
                wRet = commonApp.fnApp_ZenKei2(Kamoku_CD, CInt(nenTuki), tuki, workKaisiBi, workSyuuryouBi, workKariKei, workKasiKei, 1, 1)
                If wRet <> 0 Then
                    fnReportDataInsert = -1
                    If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                    Exit Function
                End If

                ' ZanKubun on the shared objKamoku picks the balance direction. With 0, closing is
                ' prior plus debit minus credit; otherwise it is prior minus debit plus credit.
                ' Prior 1000, debit 300 and credit 100 give 1200 or 800.
                If objKamoku.ZanKubun = 0 Then
                    work = workZenZan + workKariKei - workKasiKei
                Else
                    work = workZenZan - workKariKei + workKasiKei
                End If
                ' 本月 
                Tate1 = ""
                Tate2 = ""
                ' The flag is chosen from the current row number pvCnt, so these positions must
                ' move whenever the account list or the number of summary rows written before them
                ' changes.
                Dim Layoutflg As Integer
                Layoutflg = 0

                If commonApp.objKaiinn.Div = 0 Then
                    Select Case pvCnt
                        'ミシン目
                        Case 1, 7, 33, 43
                            Layoutflg = 1 '点線 
                        Case 32
                            Layoutflg = 3 ' ミシン目のみ
                        Case 34, 35, 36
                            Layoutflg = 4
                        Case 38, 39, 40, 41
                            Layoutflg = 4
                        Case 37
                            Layoutflg = 5
                        Case 42
                            Layoutflg = 7
                        Case Else
                            Layoutflg = 2 ' 通常
                    End Select

                    ' TATE1 and TATE2 hold one character per row, so reading down the rows spells
                    ' a group label. For example, TATE1 for code 56, code 57, the subtotal after
                    ' 57 and code 58 reads 売, 上, 原, 価. Codes not listed keep the empty strings set
                    ' above.
                    Select Case CInt(common.NCK(dr("KAMOKU_CD").ToString, "0"))
                        Case 56
                            Tate1 = "売"
                            Tate2 = ""
                        Case 57
                            Tate1 = "上"
                            Tate2 = ""
                        Case 58
                            Tate1 = "価"
                            Tate2 = ""
                        Case 61
                            Tate1 = "経"
                            Tate2 = ""
                        Case 78
                            Tate1 = "費"
                            Tate2 = ""
                        Case 84
                            Tate1 = "各"
                            Tate2 = "繰"
                        Case 85
                            Tate1 = "種"
                            Tate2 = "戻"
                        Case 86
                            Tate1 = "引"
                            Tate2 = "額"
                        Case 88
                            Tate1 = "金"
                            Tate2 = "繰"
                        Case 89
                            Tate1 = "・"
                            Tate2 = "入"
                        Case 90
                            Tate1 = "準"
                            Tate2 = "額"
                        Case 91
                            Tate1 = "備"
                            Tate2 = "等"
                    End Select
                Else
                    ' In this layout the positions are a separate, shorter set, again counted over
                    ' every row written, including the subtotal and spacer rows.
                    Select Case pvCnt
                        Case 23, 25
                            Layoutflg = 1 '点線 
                        Case 4, 22, 24
                            Layoutflg = 3 ' ミシン目のみ
                        Case 5
                            Layoutflg = 6
                        Case Else
                            Layoutflg = 2 ' 通常
                    End Select

                    ' Codes 55, 56, 57 and the subtotal row after 57 put 収, 入, 金, 額 down TATE1.
                    Select Case CInt(common.NCK(dr("KAMOKU_CD").ToString, "0"))
                        Case 55
                            Tate1 = "収"
                            Tate2 = ""
                        Case 56
                            Tate1 = "入"
                            Tate2 = ""
                        Case 57
                            Tate1 = "金"
                            Tate2 = ""
                        Case 61
                            Tate1 = "必"
                            Tate2 = ""
                        Case 63
                            Tate1 = "要"
                            Tate2 = ""
                        Case 65
                            Tate1 = "経"
                            Tate2 = ""
                        Case 67
                            Tate1 = "費"
                            Tate2 = ""
                    End Select
                End If

                objData.workKaisiBi = workKaisiBi
                objData.workSyuuryouBi = workSyuuryouBi
                objData.Kamoku_SonName = common.NCK(dr("KAMOKU_SONNAME").ToString, "")
                objData.tate1 = Tate1
                objData.tate2 = Tate2
                objData.ZenZandaka = workZenZan
                objData.Zandaka = work
                objData.KariKei = workKariKei
                objData.KasiKei = workKasiKei
                objData.LayoutFlg = Layoutflg
                ' The account row is written before any summary row for its group. pvCnt advances
                ' only after a successful insert.
                wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                If wRet <> 0 Then
                    ' Rolling back here detaches the transaction from its connection. That is why
                    ' fnReportControl checks tran.Connection before it rolls back again.
                    tran.Rollback()
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    fnReportDataInsert = -1
                    If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                    Exit Function
                End If
                pvCnt = pvCnt + 1

                ' Amounts are added into the group arrays first, and only then does the second
                ' Select write summary rows. So the account that closes a group, such as 57, 83,
                ' 86 or 91, is included in its own total.
                If commonApp.objKaiinn.Div = 0 Then
                    Select Case CInt(common.NCK(dr("KAMOKU_CD").ToString, "0"))
                        ' Codes 55 and 58 are assigned rather than added, so a second account with
                        ' the same code would replace the first one's figures.
                        Case 55
                            ItemWork(0) = workZenZan
                            ItemWorkKariKei(0) = workKariKei
                            ItemWorkKasiKei(0) = workKasiKei
                            ItemWorkZandaka(0) = work
                        Case 56, 57
                            ItemWork(2) = ItemWork(2) + workZenZan
                            ItemWorkKariKei(2) = ItemWorkKariKei(2) + workKariKei
                            ItemWorkKasiKei(2) = ItemWorkKasiKei(2) + workKasiKei
                            ItemWorkZandaka(2) = ItemWorkZandaka(2) + work
                        Case 58
                            ItemWork(1) = workZenZan
                            ItemWorkKariKei(1) = workKariKei
                            ItemWorkKasiKei(1) = workKasiKei
                            ItemWorkZandaka(1) = work
                        Case 59 To 83
                            ItemWork(5) = ItemWork(5) + workZenZan
                            ItemWorkKariKei(5) = ItemWorkKariKei(5) + workKariKei
                            ItemWorkKasiKei(5) = ItemWorkKasiKei(5) + workKasiKei
                            ItemWorkZandaka(5) = ItemWorkZandaka(5) + work
                        Case 84, 85, 86
                            ItemWork(7) = ItemWork(7) + workZenZan
                            ItemWorkKariKei(7) = ItemWorkKariKei(7) + workKariKei
                            ItemWorkKasiKei(7) = ItemWorkKasiKei(7) + workKasiKei
                            ItemWorkZandaka(7) = ItemWorkZandaka(7) + work
                        Case 88, 89, 90, 91
                            ItemWork(8) = ItemWork(8) + workZenZan
                            ItemWorkKariKei(8) = ItemWorkKariKei(8) + workKariKei
                            ItemWorkKasiKei(8) = ItemWorkKasiKei(8) + workKasiKei
                            ItemWorkZandaka(8) = ItemWorkZandaka(8) + work
                    End Select
                    ' Summary rows follow the account whose code ends a group. Their values need
                    ' earlier groups already filled, which the KAMOKU_SONGNO order must supply;
                    ' the rows after 58, for instance, need 55, 56 and 57 already read.
                    Select Case CInt(common.NCK(dr("KAMOKU_CD").ToString, "0"))
                        Case 57
                            ' The subtotal of codes 56 and 57 is written right after code 57 with
                            ' flag 2. Its TATE1 character 原 falls between the 上 and 価 of the
                            ' account rows on either side.
                            objData.Kamoku_SonName = "  小    計"
                            objData.tate1 = "原"
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(2)
                            objData.KariKei = ItemWorkKariKei(2)
                            objData.KasiKei = ItemWorkKasiKei(2)
                            objData.Zandaka = ItemWorkZandaka(2)
                            objData.LayoutFlg = 2 ' 通常
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                        ' Index 3 is codes 56-57 minus code 58, for each of the four measures.
                        ' Prior balances of 1000 and 200 give 800.
                        Case 58
                            ' 差引原価
                            ItemWork(3) = ItemWork(2) - ItemWork(1)
                            ItemWorkKariKei(3) = ItemWorkKariKei(2) - ItemWorkKariKei(1)
                            ItemWorkKasiKei(3) = ItemWorkKasiKei(2) - ItemWorkKasiKei(1)
                            ItemWorkZandaka(3) = ItemWorkZandaka(2) - ItemWorkZandaka(1)

                            ' In a difference row, the debit and credit are not the subtraction
                            ' results just computed. They are replaced by the change from prior
                            ' balance to closing balance. Prior 800 and closing 500 give credit
                            ' 300 and debit 0; closing 950 gives debit 150 and credit 0; equal
                            ' values give zero on both sides.
                            If ItemWork(3) > ItemWorkZandaka(3) Then
                                ItemWorkKariKei(3) = 0
                                ItemWorkKasiKei(3) = fnAbs(ItemWork(3), ItemWorkZandaka(3))
                            ElseIf ItemWork(3) < ItemWorkZandaka(3) Then
                                ItemWorkKariKei(3) = fnAbs(ItemWork(3), ItemWorkZandaka(3))
                                ItemWorkKasiKei(3) = 0
                            Else
                                ItemWorkKariKei(3) = 0
                                ItemWorkKasiKei(3) = 0
                            End If

                            objData.Kamoku_SonName = "差  引  原  価"
                            objData.tate1 = ""
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(3)
                            objData.KariKei = ItemWorkKariKei(3)
                            objData.KasiKei = ItemWorkKasiKei(3)
                            objData.Zandaka = ItemWorkZandaka(3)
                            objData.LayoutFlg = 3 ' ミシン目のみ
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                            ' Index 4 is code 55 minus the difference just computed, and it gets
                            ' the same debit-or-credit split.
                            ItemWork(4) = ItemWork(0) - ItemWork(3)
                            ItemWorkKariKei(4) = ItemWorkKariKei(0) - ItemWorkKariKei(3)
                            ItemWorkKasiKei(4) = ItemWorkKasiKei(0) - ItemWorkKasiKei(3)
                            ItemWorkZandaka(4) = ItemWorkZandaka(0) - ItemWorkZandaka(3)

                            If ItemWork(4) > ItemWorkZandaka(4) Then
                                ItemWorkKariKei(4) = 0
                                ItemWorkKasiKei(4) = fnAbs(ItemWork(4), ItemWorkZandaka(4))
                            ElseIf ItemWork(4) < ItemWorkZandaka(4) Then
                                ItemWorkKariKei(4) = fnAbs(ItemWork(4), ItemWorkZandaka(4))
                                ItemWorkKasiKei(4) = 0
                            Else
                                ItemWorkKariKei(4) = 0
                                ItemWorkKasiKei(4) = 0
                            End If

                            objData.Kamoku_SonName = " 差  引  金  額"
                            objData.tate1 = ""
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(4)
                            objData.KariKei = ItemWorkKariKei(4)
                            objData.KasiKei = ItemWorkKasiKei(4)
                            objData.Zandaka = ItemWorkZandaka(4)
                            objData.LayoutFlg = 1 ' 点線
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                        ' Code 83 closes the 59-83 group. Its total is written first; then index
                        ' 6, index 4 minus that total, follows as a difference row.
                        Case 83
                            objData.Kamoku_SonName = "  合    計"
                            objData.tate1 = ""
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(5)
                            objData.KariKei = ItemWorkKariKei(5)
                            objData.KasiKei = ItemWorkKasiKei(5)
                            objData.Zandaka = ItemWorkZandaka(5)
                            objData.LayoutFlg = 3 ' ミシン目のみ
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1


                            ItemWork(6) = ItemWork(4) - ItemWork(5)
                            ItemWorkKariKei(6) = ItemWorkKariKei(4) - ItemWorkKariKei(5)
                            ItemWorkKasiKei(6) = ItemWorkKasiKei(4) - ItemWorkKasiKei(5)
                            ItemWorkZandaka(6) = ItemWorkZandaka(4) - ItemWorkZandaka(5)

                            ' Same split rule as the other difference rows. For example, index 6
                            ' prior 200 and closing 260 put 60 on the debit side.
                            If ItemWork(6) > ItemWorkZandaka(6) Then
                                ItemWorkKariKei(6) = 0
                                ItemWorkKasiKei(6) = fnAbs(ItemWork(6), ItemWorkZandaka(6))
                            ElseIf ItemWork(6) < ItemWorkZandaka(6) Then
                                ItemWorkKariKei(6) = fnAbs(ItemWork(6), ItemWorkZandaka(6))
                                ItemWorkKasiKei(6) = 0
                            Else
                                ItemWorkKariKei(6) = 0
                                ItemWorkKasiKei(6) = 0
                            End If

                            objData.Kamoku_SonName = " 差  引  金  額"
                            objData.tate1 = ""
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(6)
                            objData.KariKei = ItemWorkKariKei(6)
                            objData.KasiKei = ItemWorkKasiKei(6)
                            objData.Zandaka = ItemWorkZandaka(6)
                            objData.LayoutFlg = 1 ' 点線
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                        ' Code 86 closes the 84-86 group. Its total row continues the labels of
                        ' those rows with 当 in TATE1 and 等 in TATE2, and uses flag 5.
                        Case 86
                            objData.Kamoku_SonName = "        計"
                            objData.tate1 = "当"
                            objData.tate2 = "等"

                            objData.ZenZandaka = ItemWork(7)
                            objData.KariKei = ItemWorkKariKei(7)
                            objData.KasiKei = ItemWorkKasiKei(7)
                            objData.Zandaka = ItemWorkZandaka(7)
                            objData.LayoutFlg = 5
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                        ' Code 91 closes the 88-91 group. After its total, index 9 is written as
                        ' the last row of the month with flag 9.
                        Case 91
                            objData.Kamoku_SonName = "        計"
                            objData.tate1 = "金"
                            objData.tate2 = ""
                            objData.ZenZandaka = ItemWork(8)
                            objData.KariKei = ItemWorkKariKei(8)
                            objData.KasiKei = ItemWorkKasiKei(8)
                            objData.Zandaka = ItemWorkZandaka(8)
                            objData.LayoutFlg = 7
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                            ' Index 9 adds group 84-86 to index 6 and subtracts group 88-91. Index
                            ' 6 of 500, index 7 of 40 and index 8 of 60 give 480.
                            ItemWork(9) = ItemWork(6) + ItemWork(7) - ItemWork(8)
                            ItemWorkKariKei(9) = ItemWorkKariKei(6) + ItemWorkKariKei(7) - ItemWorkKariKei(8)
                            ItemWorkKasiKei(9) = ItemWorkKasiKei(6) + ItemWorkKasiKei(7) - ItemWorkKasiKei(8)
                            ItemWorkZandaka(9) = ItemWorkZandaka(6) + ItemWorkZandaka(7) - ItemWorkZandaka(8)

                            If ItemWork(9) > ItemWorkZandaka(9) Then
                                ItemWorkKariKei(9) = 0
                                ItemWorkKasiKei(9) = fnAbs(ItemWork(9), ItemWorkZandaka(9))
                            ElseIf ItemWork(9) < ItemWorkZandaka(9) Then
                                ItemWorkKariKei(9) = fnAbs(ItemWork(9), ItemWorkZandaka(9))
                                ItemWorkKasiKei(9) = 0
                            Else
                                ItemWorkKariKei(9) = 0
                                ItemWorkKasiKei(9) = 0
                            End If

                            objData.Kamoku_SonName = "  概  算  利  益"
                            objData.tate1 = ""
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(9)
                            objData.KariKei = ItemWorkKariKei(9)
                            objData.KasiKei = ItemWorkKasiKei(9)
                            objData.Zandaka = ItemWorkZandaka(9)
                            objData.LayoutFlg = 9
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1
                    End Select
                Else
                    ' With Div not 0, codes 55-57 are added into 0 and codes 59-74 into 1, and
                    ' code 88 alone is assigned to 2, again before the summary Select below.
                    Select Case CInt(common.NCK(dr("KAMOKU_CD").ToString, "0"))
                        Case 55, 56, 57
                            ItemWork(0) = ItemWork(0) + workZenZan
                            ItemWorkKariKei(0) = ItemWorkKariKei(0) + workKariKei
                            ItemWorkKasiKei(0) = ItemWorkKasiKei(0) + workKasiKei
                            ItemWorkZandaka(0) = ItemWorkZandaka(0) + work
                        Case 59 To 74
                            ItemWork(1) = ItemWork(1) + workZenZan
                            ItemWorkKariKei(1) = ItemWorkKariKei(1) + workKariKei
                            ItemWorkKasiKei(1) = ItemWorkKasiKei(1) + workKasiKei
                            ItemWorkZandaka(1) = ItemWorkZandaka(1) + work
                        Case 88
                            ItemWork(2) = workZenZan
                            ItemWorkKariKei(2) = workKariKei
                            ItemWorkKasiKei(2) = workKasiKei
                            ItemWorkZandaka(2) = work
                    End Select
                    Select Case CInt(common.NCK(dr("KAMOKU_CD").ToString, "0"))
                        ' After code 57 the income subtotal is written with flag 3, followed by a
                        ' spacer row from fnInsertNull, so two row numbers are used here.
                        Case 57
                            objData.tate1 = "額"
                            objData.tate2 = ""
                            objData.Kamoku_SonName = "  小    計"

                            objData.ZenZandaka = ItemWork(0)
                            objData.KariKei = ItemWorkKariKei(0)
                            objData.KasiKei = ItemWorkKasiKei(0)
                            objData.Zandaka = ItemWorkZandaka(0)
                            objData.LayoutFlg = 3 ' ミシン目のみ
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                            ' fnInsertNull reads only the era and date fields of objData, which
                            ' still hold this month's values.
                            wRet = fnInsertNull(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                        ' Code 74 closes the 59-74 group. Its total is written, then index 3,
                        ' income minus that total, as a difference row with flag 1.
                        Case 74
                            objData.Kamoku_SonName = "  合    計"
                            objData.tate1 = ""
                            objData.tate2 = ""

                            objData.ZenZandaka = ItemWork(1)
                            objData.KariKei = ItemWorkKariKei(1)
                            objData.KasiKei = ItemWorkKasiKei(1)
                            objData.Zandaka = ItemWorkZandaka(1)
                            objData.LayoutFlg = 3 ' ミシン目のみ
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                            ' 小計
                            ItemWork(3) = ItemWork(0) - ItemWork(1)
                            ItemWorkKariKei(3) = ItemWorkKariKei(0) - ItemWorkKariKei(1)
                            ItemWorkKasiKei(3) = ItemWorkKasiKei(0) - ItemWorkKasiKei(1)
                            ItemWorkZandaka(3) = ItemWorkZandaka(0) - ItemWorkZandaka(1)

                            If ItemWork(3) > ItemWorkZandaka(3) Then
                                ItemWorkKariKei(3) = 0
                                ItemWorkKasiKei(3) = fnAbs(ItemWork(3), ItemWorkZandaka(3))
                            ElseIf ItemWork(3) < ItemWorkZandaka(3) Then
                                ItemWorkKariKei(3) = fnAbs(ItemWork(3), ItemWorkZandaka(3))
                                ItemWorkKasiKei(3) = 0
                            Else
                                ItemWorkKariKei(3) = 0
                                ItemWorkKasiKei(3) = 0
                            End If

                            objData.tate1 = ""
                            objData.tate2 = ""
                            objData.Kamoku_SonName = "  差  引  金  額"

                            objData.ZenZandaka = ItemWork(3)
                            objData.KariKei = ItemWorkKariKei(3)
                            objData.KasiKei = ItemWorkKasiKei(3)
                            objData.Zandaka = ItemWorkZandaka(3)
                            objData.LayoutFlg = 1 ' 点線
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1

                        ' The extra increment before this row leaves one row number unused, so the
                        ' profit row's number is two above the code 88 account row.
                        Case 88
                            '　概算利益
                            pvCnt = pvCnt + 1

                            ' Index 4 is the difference from the code 74 step minus code 88's own
                            ' figures, with the same debit-or-credit split.
                            ItemWork(4) = ItemWork(3) - ItemWork(2)
                            ItemWorkKariKei(4) = ItemWorkKariKei(3) - ItemWorkKariKei(2)
                            ItemWorkKasiKei(4) = ItemWorkKasiKei(3) - ItemWorkKasiKei(2)
                            ItemWorkZandaka(4) = ItemWorkZandaka(3) - ItemWorkZandaka(2)

                            If ItemWork(4) > ItemWorkZandaka(4) Then
                                ItemWorkKariKei(4) = 0
                                ItemWorkKasiKei(4) = fnAbs(ItemWork(4), ItemWorkZandaka(4))
                            ElseIf ItemWork(4) < ItemWorkZandaka(4) Then
                                ItemWorkKariKei(4) = fnAbs(ItemWork(4), ItemWorkZandaka(4))
                                ItemWorkKasiKei(4) = 0
                            Else
                                ItemWorkKariKei(4) = 0
                                ItemWorkKasiKei(4) = 0
                            End If

                            objData.tate1 = ""
                            objData.tate2 = ""
                            objData.Kamoku_SonName = "  概  算  利  益"

                            objData.ZenZandaka = ItemWork(4)
                            objData.KariKei = ItemWorkKariKei(4)
                            objData.KasiKei = ItemWorkKasiKei(4)
                            objData.Zandaka = ItemWorkZandaka(4)
                            objData.LayoutFlg = 9
                            wRet = fnInsertData(cnUpdate, tran, pvCnt, objData)
                            If wRet <> 0 Then
                                tran.Rollback()
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("データエラー", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnReportDataInsert = -1
                                If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
                                Exit Function
                            End If
                            pvCnt = pvCnt + 1
                    End Select
                End If
            Loop

        Catch ex As Exception
            ' Any exception while reading accounts or building dates ends here with -1. The
            ' transaction is left for fnReportControl to roll back.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnLocal.State = ConnectionState.Open Then cnLocal.Close()
            fnReportDataInsert = -1
            Exit Function
        End Try

        ' On the normal path only the read connection is closed here; the write connection and
        ' transaction belong to the caller.
        If cnLocal.State = ConnectionState.Open Then cnLocal.Close()

    End Function
    ''' <summary>
    ''' Regenerates REP_03 for the months in txtTuki to txtTuki2, then prints the report when Idx is
    ''' 0 or previews it otherwise. Returns 0 after output, 1 when the range runs backwards, and -1
    ''' when clearing or any month fails. Every month is inserted in one transaction, so the report
    ''' sees all months or none of them.
    ''' </summary>
    Public Function fnReportControl(ByVal Idx As Integer) As Integer

        Dim rptObj As New Rep_03   'レポートオブジェクト
        Dim cn As New OleDb.OleDbConnection
        Dim wRet As Integer
        Dim strFDateY As String
        Dim strTDateY As String
        Dim tran As OleDb.OleDbTransaction
        Dim i As Integer
        Dim endTuki As Integer

        ' The table is cleared first and outside the transaction, so after a failed run REP_03
        ' stays empty rather than holding the previous report.
        wRet = fnReportDataDelete()
        If wRet <> 0 Then
            fnReportControl = -1
            Exit Function
        End If

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"
        cn.Open()

        ' This single transaction spans every month and is passed down to each insert.
        tran = cn.BeginTransaction


        ' fnApp_ConvNen turns the first day of each month into its year within the member's fiscal
        ' year, from Kisyunbi and Nen. The two results are then compared as strings.
        strFDateY = commonApp.fnApp_ConvNen(objKaiinn.Kisyunbi, objKaiinn.Nen, Format(CInt(txtTuki.Text), "00") & "01")
        strTDateY = commonApp.fnApp_ConvNen(objKaiinn.Kisyunbi, objKaiinn.Nen, Format(CInt(txtTuki2.Text), "00") & "01")
        ' A later end year means the range crosses the year end: months from the start month to
        ' 12, then 1 to the end month. Start 10 and end 3 give six calls, for months 10, 11, 12,
        ' 1, 2, 3.
        If strTDateY > strFDateY Then

            For i = CInt(txtTuki.Text) To 12 Step 1
                '１ヶ月分データ挿入
                wRet = fnReportDataInsert(cn, tran, i)
                ' fnReportDataInsert may already have rolled back, which clears tran.Connection.
                ' Rolling back only while it is still set avoids a second rollback.
                If wRet <> 0 Then
                    If tran.Connection IsNot Nothing Then tran.Rollback()
                    If cn.State = ConnectionState.Open Then cn.Close()
                    Return -1
                End If
            Next

            endTuki = CInt(txtTuki2.Text)
            For i = 1 To endTuki
                wRet = fnReportDataInsert(cn, tran, i)
                If wRet <> 0 Then
                    If tran.Connection IsNot Nothing Then tran.Rollback()
                    If cn.State = ConnectionState.Open Then cn.Close()
                    Return -1
                End If
            Next
        ElseIf strFDateY = strTDateY Then
            ' Within one year, a start month after the end month returns 1, which the buttons
            ' report as an invalid range.
            If CInt(txtTuki.Text) > CInt(txtTuki2.Text) Then
                If cn.State = ConnectionState.Open Then cn.Close()
                Return 1
            End If
            For i = CInt(txtTuki.Text) To CInt(txtTuki2.Text) Step 1
                '１ヶ月分データ挿入
                wRet = fnReportDataInsert(cn, tran, i)
                If wRet <> 0 Then
                    If tran.Connection IsNot Nothing Then tran.Rollback()
                    If cn.State = ConnectionState.Open Then cn.Close()
                    Return -1
                End If
            Next
        Else
            ' An end year before the start year is also rejected with 1.
            If cn.State = ConnectionState.Open Then cn.Close()
            Return 1
        End If

        ' The commit happens before the report object runs, so all of the range's rows are in
        ' place when it is run.
        tran.Commit()
        cn.Close()

        ' Idx 0 runs the report and sends it straight to the printer. Any other value runs it and
        ' shows it in the preview form as a modal dialog.
        If Idx = 0 Then
            rptObj.Run(False)
            rptObj.Document.Print(False, False, False)
        Else
            rptObj.Run()
            frmPreview.ARViewer1.Document = rptObj.Document
            frmPreview.Refresh()
            'プレビュー表示
            frmPreview.ShowDialog()
        End If
        ' The report object is disposed once printing is issued or the preview dialog closes.
        rptObj.Dispose()
        rptObj = Nothing

        fnReportControl = 0

    End Function
    Private Sub FrmJ600_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub FrmJ600_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Because Load sets KeyPreview, the form sees Enter before the focused control. It moves
        ' focus to the next control in tab order, wrapping at the end, and marks the key handled
        ' so the control does not act on it.
        If e.KeyChar = Chr(Keys.Enter) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True) 'フォーカスを移動
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs when the form opens. It refuses a second running copy, creates the shared member and
    ''' account objects, loads member info, and sets branch 1 as the default.
    ''' </summary>
    Private Sub FrmJ600_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "青色会計ソフトVer5.0<損益計算書>"
        Me.KeyPreview = True
        Dim cnt As Integer
        Dim wMsg As String

        ' Counts processes with this program's process name. More than one means another copy is
        ' running, and End stops this one immediately.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' objKaiinn and objKamoku must exist before fnApp_GetKaiinnInfo and the report code use
        ' them.
        objKaiinn = New clsKaiinn    'BeginClassを適用した時点でこの行を挿入
        objKamoku = New clsKamoku    'BeginClassを適用した時点でこの行を挿入

        Me.Cursor = Cursors.WaitCursor  'カーソルをビジー状態にする

        ' Called with empty member and branch numbers. A result of 1 means there is no member data
        ' and shows a message; any other non-zero result exits without one. Both end the program.
        cnt = commonApp.fnApp_GetKaiinnInfo("", "")
        Me.Cursor = Cursors.Default     'カーソルを元に戻す

        If cnt = 1 Then
            Beep()
            wMsg = "会員情報がありません。"
            MessageBox.Show(wMsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf cnt <> 0 Then
            End
        End If

        ' Branch 1 is the default, so the report can run without typing a branch number.
        Me.txtSNo.Text = "1"

    End Sub

    ''' <summary>
    ''' Checks that both months are entered and within 1-12 and that a branch number is given,
    ''' focusing the offending box, then builds and previews the report. A result of 1 is the
    ''' backwards-range case. A -1 needs no message here because the failing step has already shown
    ''' one.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        Dim ret As Integer
        If Me.txtTuki.Text = "" Then
            MessageBox.Show("開始月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki.SelectAll()
            Me.txtTuki.Focus()
            Exit Sub
        End If
        If Me.txtTuki2.Text = "" Then
            MessageBox.Show("終了月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki2.SelectAll()
            Me.txtTuki2.Focus()
            Exit Sub
        End If
        ' Only values 1 to 12 pass. The end month gets the same check next.
        If CInt(txtTuki.Text) < 1 Or CInt(txtTuki.Text) > 12 Then
            MessageBox.Show("開始月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki.SelectAll()
            Me.txtTuki.Focus()
            Exit Sub
        End If
        If CInt(txtTuki2.Text) < 1 Or CInt(txtTuki2.Text) > 12 Then
            MessageBox.Show("終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki2.SelectAll()
            Me.txtTuki2.Focus()
            Exit Sub
        End If
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSNo.SelectAll()
            Me.txtSNo.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor  'カーソルをビジー状態にする
        ' The wait cursor stays on through the preview dialog and is reset in both branches below.
        ret = fnReportControl(1)
        If ret = 1 Then
            MessageBox.Show("開始月、終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki.SelectAll()
            Me.txtTuki.Focus()
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.Default     'カーソルを元に戻す
        End If
    End Sub

    Private Sub txtTuki_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTuki.KeyPress
        ' fnAppChkTextBox screens each key typed into the start month with arguments 2 and 0, the
        ' same as the end month; the branch box uses 1 and 0.
        commonApp.fnAppChkTextBox(txtTuki, e, 2, 0)
    End Sub

    Private Sub txtTuki_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTuki.MouseDown
        ' Clicking selects the whole entry, so typing replaces it.
        Me.txtTuki.SelectAll()
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        commonApp.fnAppChkTextBox(txtSNo, e, 1, 0)
    End Sub

    Private Sub txtTuki_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTuki.Validating
        If Me.txtTuki.Text <> "" Then
            ' On leaving the box the month is rewritten as two digits, so 3 becomes 03. An empty
            ' box stays empty so the button checks can report it.
            Me.txtTuki.Text = Format(CInt(txtTuki.Text), "00")
        End If
    End Sub

    '
    '終了
    Private Sub cmdEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same checks as the preview button, then fnReportControl(0), which prints without a preview.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        Dim ret As Integer
        If Me.txtTuki.Text = "" Then
            MessageBox.Show("開始月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki.SelectAll()
            Me.txtTuki.Focus()
            Exit Sub
        End If
        If Me.txtTuki2.Text = "" Then
            MessageBox.Show("終了月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki2.SelectAll()
            Me.txtTuki2.Focus()
            Exit Sub
        End If
        If CInt(txtTuki.Text) < 1 Or CInt(txtTuki.Text) > 12 Then
            MessageBox.Show("開始月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki.SelectAll()
            Me.txtTuki.Focus()
            Exit Sub
        End If
        If CInt(txtTuki2.Text) < 1 Or CInt(txtTuki2.Text) > 12 Then
            MessageBox.Show("終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki2.SelectAll()
            Me.txtTuki2.Focus()
            Exit Sub
        End If
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSNo.SelectAll()
            Me.txtSNo.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor  'カーソルをビジー状態にする
        ret = fnReportControl(0)
        If ret = 1 Then
            MessageBox.Show("開始月、終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtTuki.SelectAll()
            Me.txtTuki.Focus()
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.Default     'カーソルを元に戻す
        End If

    End Sub

    Private Sub txtTuki2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTuki2.KeyPress
        ' Key screening for the end month, with the same arguments as the start month.
        commonApp.fnAppChkTextBox(txtTuki2, e, 2, 0)
    End Sub

    Private Sub txtTuki2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTuki2.MouseDown
        ' Clicking selects the whole end-month entry.
        Me.txtTuki2.SelectAll()
    End Sub

    Private Sub txtTuki2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTuki2.Validating
        If Me.txtTuki2.Text <> "" Then
            ' The end month is padded to two digits on leaving the box, as the start month is.
            Me.txtTuki2.Text = Format(CInt(txtTuki2.Text), "00")
        End If
    End Sub

    Private Sub txtSNo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        ' Clicking selects the whole branch-number entry.
        Me.txtSNo.SelectAll()
    End Sub

    Private Sub txtSNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSNo.TextChanged

    End Sub
End Class

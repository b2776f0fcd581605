' Builds the rental income listing. It empties a report table, refills it inside one transaction
' from the journal, account and counterparty tables of the Jet database beside the executable,
' then runs a report to print or preview. The Print and Preview buttons call fnReportControl,
' which calls fnReportDataDelete, opens a transaction connection and calls fnReportDataInsert.
' That method walks the sub-accounts and, depending on the checked option, reads journal rows
' through a second connection with one of the two select functions, then writes them with fnIns09,
' fnIns092 and fnInsTotal. The fields spubYear and swnengou and the member record in
' commonApp.objKaiinn carry the year, era label and member keys between these calls. The insert
' helpers roll back the shared transaction themselves on failure and return -1, and
' fnReportDataInsert returns 1 when it wrote nothing.
Option Strict Off
Option Explicit On


Public Class frmJK00

    ''' <summary>
    ''' Fiscal year from which fnReportDataInsert derives the period start date and era label. Load
    ''' sets it from the member year, and cmbTaisyouNen_SelectedIndexChanged switches it between
    ''' that year and the next.
    ''' </summary>
    Public spubYear As Integer
    ''' <summary>
    ''' Era name plus two-digit era year, e.g. 令和02年. It is built in fnReportDataInsert before any
    ''' row is written, and fnIns09 splits it again into its NENGOU and DENPYO_NEN columns.
    ''' </summary>
    Public swnengou As String

    ''' <summary>
    ''' Appends the grand-total row to REP_092 for the breakdown listing. KFLG 1 and counterparty
    ''' code 0 set it apart from the detail rows, which fnIns092 writes with KFLG 0. The three sums
    ''' fill the same amount columns that fnIns092 uses. On failure it shows the error, rolls back
    ''' the caller's transaction and returns -1.
    ''' </summary>
    Public Function fnInsTotal(ByVal cn As System.Data.OleDb.OleDbConnection, ByVal tran As System.Data.OleDb.OleDbTransaction, _
                               ByVal wlr As Integer, ByVal soukei_tintai_kei As Decimal, _
                               ByVal soukei_reikin_kei As Decimal, ByVal soukei_hosyou_kei As Decimal) As Integer


        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strSQL As String = ""


        strSQL = strSQL & "Insert Into REP_092("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "TINTAI_TUKI,"
        strSQL = strSQL & "TINTAI_NEN,"
        strSQL = strSQL & "REIKIN,"
        strSQL = strSQL & "HOSYOUKIN,"
        strSQL = strSQL & "AITESAKI_CD,"
        strSQL = strSQL & "AITESAKI_NAME,"
        strSQL = strSQL & "JYUSYO,"
        strSQL = strSQL & "KFLG"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & CStr(wlr) & ","

        strSQL = strSQL & "NULL,"
        strSQL = strSQL & soukei_tintai_kei & ","
        strSQL = strSQL & soukei_reikin_kei & ","
        strSQL = strSQL & soukei_hosyou_kei & ","
        strSQL = strSQL & 0 & ","

        strSQL = strSQL & "NULL,"
        strSQL = strSQL & "NULL,"
        strSQL = strSQL & "1"
        strSQL = strSQL & ")"

        Try
            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            ' The command must be enlisted in the pending transaction on cn, because ADO.NET
            ' refuses to execute a command without it on a connection that has an open local
            ' transaction.
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' After this rollback tran.Connection becomes Nothing, and fnReportControl relies on
            ' that to skip its own rollback.
            tran.Rollback()
            Return -1
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Opens a reader over one member's journal rows dated from swf to swt whose debit or credit
    ''' side is the sub-account MKamokuCD, ordered by slip number. B and C supply the debit and
    ''' credit account names as KAMOKU_NAMEA and KAMOKU_NAMEB, D supplies the counterparty name, and
    ''' E supplies the sub-account's own codes and name, which fnIns09 copies. Values are spliced
    ''' into the SQL unquoted, so MKamokuCD and the bounds must be numeric text. The reader comes
    ''' back ByRef and stays open on cn.
    ''' </summary>
    Public Function fnDataSelectTukibetu(ByVal cn As System.Data.OleDb.OleDbConnection, _
                                   ByRef reader As System.Data.OleDb.OleDbDataReader, _
                                   ByVal MKamokuCD As String, ByVal swf As String, _
                                   ByVal swt As String) As Integer

        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strSQL As String = ""

        strSQL = strSQL & "Select "
        strSQL = strSQL & "A.KAIINN_NO,"
        strSQL = strSQL & "A.KAIINN_SNO,"
        strSQL = strSQL & "A.DENPYO_NEN,"
        strSQL = strSQL & "A.DENPYO_TUKI,"
        strSQL = strSQL & "A.DENPYO_HI,"
        strSQL = strSQL & "A.DENPYO_DATE,"
        strSQL = strSQL & "A.DENPYO_SYL,"
        strSQL = strSQL & "A.KARI_MKAMOKU_CD,"
        strSQL = strSQL & "A.KARI_KAMOKU_CD,"
        strSQL = strSQL & "A.KARI_HOJYO_CD,"
        strSQL = strSQL & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        strSQL = strSQL & "A.KASI_MKAMOKU_CD,"
        strSQL = strSQL & "A.KASI_KAMOKU_CD,"
        strSQL = strSQL & "A.KASI_HOJYO_CD,"
        strSQL = strSQL & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        strSQL = strSQL & "E.KAMOKU_CD,"
        strSQL = strSQL & "E.HOJYO_CD,"
        strSQL = strSQL & "E.MKAMOKU_CD,"
        strSQL = strSQL & "E.KAMOKU_NAME AS KAMOKU_NAMEC,"
        strSQL = strSQL & "A.DENPYO_KINGAKU,"
        strSQL = strSQL & "A.DENPYO_TEKIYOU,"
        strSQL = strSQL & "A.AITESAKI_CD,"
        strSQL = strSQL & "D.AITESAKI_NAME"
        strSQL = strSQL & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_AITESAKI D,MST_KAMOKU E"

        strSQL = strSQL & " Where B.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And B.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " AND C.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And C.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " AND D.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And D.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        ' Only counterparties registered under this sub-account can match, so a journal row whose
        ' counterparty belongs to another account drops out of the join.
        strSQL = strSQL & " And D.KAMOKU_CD=" & MKamokuCD

        strSQL = strSQL & " AND E.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And E.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " And E.MKAMOKU_CD =" & MKamokuCD
        ' E holds only this sub-account's master rows, so this keeps journal rows that post to it
        ' on either side.
        strSQL = strSQL & " And (A.KARI_MKAMOKU_CD = E.MKAMOKU_CD OR A.KASI_MKAMOKU_CD = E.MKAMOKU_CD)"
        strSQL = strSQL & " And A.KAIINN_NO =" & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And A.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        ' The bounds are yyyymmdd text such as 20200101, built by fnReportDataInsert and compared
        ' without quotes.
        strSQL = strSQL & " And A.DENPYO_DATE >= " & swf
        strSQL = strSQL & " And A.DENPYO_DATE <= " & swt
        strSQL = strSQL & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        strSQL = strSQL & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"
        strSQL = strSQL & " And A.AITESAKI_CD = D.AITESAKI_CD"
        strSQL = strSQL & " Order By A.DENPYO_SYL"

        Try
            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            reader = cm.ExecuteReader()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' On failure the reader is left as passed in, and the connection is shut here so the
            ' caller's own state check finds it closed.
            If cn.State = ConnectionState.Open Then cn.Close()
            Return -1
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Writes one REP_092 row per counterparty for the breakdown listing. It stores the
    ''' counterparty's code, its name, its note (in JYUSYO) and three balances computed by
    ''' fnReportDataInsert. TINTAI_TUKI stays NULL and KFLG 0 marks a detail row. wlr becomes
    ''' SYLAL_NO, the running count of rows written in this transaction. A failure rolls back the
    ''' caller's transaction and returns -1.
    ''' </summary>
    Public Function fnIns092(ByVal cn As System.Data.OleDb.OleDbConnection, ByVal tran As System.Data.OleDb.OleDbTransaction, _
                            ByVal wlr As Integer, ByVal AitesakiCD As Integer, _
                             ByVal AitesakiName As String, ByVal AitesakiBikou As String, _
                             ByVal tintai_kei As Decimal, ByVal reikin_kei As Decimal, ByVal hosyou_kei As Decimal) As Integer


        Dim cm As New System.Data.OleDb.OleDbCommand
        Dim strSQL As String = ""

        strSQL = strSQL & "Insert Into REP_092("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "TINTAI_TUKI,"
        strSQL = strSQL & "TINTAI_NEN,"
        strSQL = strSQL & "REIKIN,"
        strSQL = strSQL & "HOSYOUKIN,"
        strSQL = strSQL & "AITESAKI_CD,"
        strSQL = strSQL & "AITESAKI_NAME,"
        strSQL = strSQL & "JYUSYO,"
        strSQL = strSQL & "KFLG"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & CStr(wlr) & ","

        strSQL = strSQL & "NULL,"
        strSQL = strSQL & tintai_kei & ","
        strSQL = strSQL & reikin_kei & ","
        strSQL = strSQL & hosyou_kei & ","
        strSQL = strSQL & NCK(AitesakiCD, "0") & ","

        strSQL = strSQL & VC2(NCK(AitesakiName, "")) & ","
        strSQL = strSQL & VC2(NCK(AitesakiBikou, "")) & ","

        strSQL = strSQL & "0"
        strSQL = strSQL & ")"

        Try
            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            tran.Rollback()
            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Copies the current row of readerSiwake into one REP_09 row, so the caller must have called
    ''' Read and still be positioned on that row. kin is the signed amount and AiteKamokuName is the
    ''' opposite account's name, both chosen by the caller. swnengou feeds the era columns and flg
    ''' is stored in KFLG.
    ''' </summary>
    Public Function fnIns09(ByVal cn As System.Data.OleDb.OleDbConnection, ByVal tran As System.Data.OleDb.OleDbTransaction, _
                             ByVal wlr As Integer, ByVal readerSiwake As System.Data.OleDb.OleDbDataReader, _
                             ByVal kin As Decimal, ByVal AiteKamokuName As String, ByVal swnengou As String, ByVal flg As Integer) As Integer

        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strSQL As String = ""
        Dim i As Integer
        Dim pm As String
        ' Stays 0 for every account except 55, because a local Integer starts at 0 on each call,
        ' so those rows get TEKIYOU_TUKI 0.
        Dim iTekiyouTuki As Integer

        strSQL = strSQL & "Insert Into REP_09("
        strSQL = strSQL & "SYLAL_NO,"
        strSQL = strSQL & "KAIINN_NO,"
        strSQL = strSQL & "KAIINN_SNO,"
        strSQL = strSQL & "DENPYO_NEN,"
        strSQL = strSQL & "DENPYO_TUKI,"
        strSQL = strSQL & "DENPYO_HI,"
        strSQL = strSQL & "DENPYO_DATE,"
        strSQL = strSQL & "NENGOU,"
        strSQL = strSQL & "SYOUGOU,"
        strSQL = strSQL & "KAMOKU_CD,"
        strSQL = strSQL & "HOJYO_CD,"
        strSQL = strSQL & "KAMOKU_HOJYO_CD,"
        strSQL = strSQL & "KAMOKU,"
        strSQL = strSQL & "TEKIYOU_NAME,"
        strSQL = strSQL & "AITE_NAME,"
        strSQL = strSQL & "NYUUKIN,"
        strSQL = strSQL & "AITESAKI_CD,"
        strSQL = strSQL & "AITESAKI_NAME,"
        strSQL = strSQL & "KFLG,"
        strSQL = strSQL & "TEKIYOU_TUKI"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & CStr(wlr) & ","
        strSQL = strSQL & NCK(readerSiwake("KAIINN_NO").ToString, "0") & ","
        strSQL = strSQL & NCK(readerSiwake("KAIINN_SNO").ToString, "0") & ","
        ' DENPYO_NEN receives the era year, not the calendar year: for 令和02年, Mid from character 3
        ' for 2 characters yields 02. NULL is the fallback argument.
        strSQL = strSQL & NCK(Trim(Mid(swnengou, 3, 2)), "NULL") & ","
        strSQL = strSQL & NCK(readerSiwake("DENPYO_TUKI").ToString, "0") & ","
        strSQL = strSQL & NCK(readerSiwake("DENPYO_HI").ToString, "0") & ","
        strSQL = strSQL & NCK(readerSiwake("DENPYO_DATE").ToString, "0") & ","
        ' NENGOU takes the first two characters, the era name, e.g. 令和.
        strSQL = strSQL & VC2(Strings.Left(swnengou, 2)) & ","
        ' The trade name comes from the member record that fnReportDataInsert reloaded for the
        ' chosen branch number.
        strSQL = strSQL & VC2(commonApp.objKaiinn.Syougou) & ","

        strSQL = strSQL & NCK(readerSiwake("KAMOKU_CD").ToString, "0") & ","
        strSQL = strSQL & NCK(readerSiwake("HOJYO_CD").ToString, "0") & ","
        ' KAMOKU_HOJYO_CD receives the combined MKAMOKU_CD from the E alias.
        strSQL = strSQL & NCK(readerSiwake("MKAMOKU_CD").ToString, "0") & ","
        strSQL = strSQL & VC2(NCK(readerSiwake("KAMOKU_NAMEC").ToString, "")) & ","

        ' For account 55 the description is cut at 月分 to get the rent month. For example, 4月分家賃
        ' gives i = 2 and pm = 4, so TEKIYOU_NAME is 4月分 and TEKIYOU_TUKI is 4.
        If readerSiwake("KAMOKU_CD").ToString = "55" Then
            i = InStr(NCK(readerSiwake("DENPYO_TEKIYOU").ToString, ""), "月分")
            If i <> 0 Then
                pm = Strings.Left(NCK(readerSiwake("DENPYO_TEKIYOU").ToString, ""), i - 1)
                strSQL = strSQL & VC2(pm & "月分") & ","
                ' A prefix that is not a number still yields the 月分 text, but TEKIYOU_TUKI is
                ' filed as 99.
                If IsNumeric(pm) Then
                    iTekiyouTuki = CInt(pm)
                Else
                    iTekiyouTuki = 99
                End If
            Else
                ' Without 月分 the whole description is kept and the month is 99, the same as for a
                ' non-numeric prefix.
                strSQL = strSQL & VC2(NCK(readerSiwake("DENPYO_TEKIYOU").ToString, "")) & ","
                iTekiyouTuki = 99
            End If
        Else
            ' Accounts other than 55 get a NULL description.
            strSQL = strSQL & "Null,"
        End If

        strSQL = strSQL & VC2(AiteKamokuName) & ","

        ' The signed amount from the caller goes into NYUUKIN: rows that credit the income
        ' accounts arrive positive and rows that debit them arrive negative.
        strSQL = strSQL & kin & ","

        strSQL = strSQL & NCK(readerSiwake("AITESAKI_CD").ToString, "0") & ","
        strSQL = strSQL & VC2(NCK(readerSiwake("AITESAKI_NAME").ToString, "")) & ","

        strSQL = strSQL & flg & ","

        strSQL = strSQL & iTekiyouTuki
        strSQL = strSQL & ")"

        Try
            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            tran.Rollback()
            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Uses the same join and columns as fnDataSelectTukibetu, with two differences. E matches any
    ''' master row with account code 55, 56 or 35 rather than the sub-account itself, and the
    ''' counterparty is limited to AitesakiCD. MKamokuCD only limits D to counterparties registered
    ''' under that sub-account. Rows come ordered by counterparty, then date, then slip number. On
    ''' success the reader stays open on cn for the caller.
    ''' </summary>
    Public Function fnDataSelectFudosanKamoku(ByVal cn As System.Data.OleDb.OleDbConnection, _
                               ByRef reader As System.Data.OleDb.OleDbDataReader, _
                               ByVal MKamokuCD As String, ByVal AitesakiCD As String, _
                               ByVal swf As String, ByVal swt As String) As Integer


        Dim sKamokuRight As String
        Dim cm As System.Data.OleDb.OleDbCommand
        Dim strSQL As String = ""

        sKamokuRight = Strings.Right(MKamokuCD, 2)

        strSQL = strSQL & "Select "
        strSQL = strSQL & "A.KAIINN_NO,"
        strSQL = strSQL & "A.KAIINN_SNO,"
        strSQL = strSQL & "A.DENPYO_NEN,"
        strSQL = strSQL & "A.DENPYO_TUKI,"
        strSQL = strSQL & "A.DENPYO_HI,"
        strSQL = strSQL & "A.DENPYO_DATE,"
        strSQL = strSQL & "A.DENPYO_SYL,"
        strSQL = strSQL & "A.KARI_MKAMOKU_CD,"
        strSQL = strSQL & "A.KARI_KAMOKU_CD,"
        strSQL = strSQL & "A.KARI_HOJYO_CD,"
        strSQL = strSQL & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        strSQL = strSQL & "A.KASI_MKAMOKU_CD,"
        strSQL = strSQL & "A.KASI_KAMOKU_CD,"
        strSQL = strSQL & "A.KASI_HOJYO_CD,"
        strSQL = strSQL & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        strSQL = strSQL & "E.KAMOKU_CD,"
        strSQL = strSQL & "E.HOJYO_CD,"
        strSQL = strSQL & "E.MKAMOKU_CD,"
        strSQL = strSQL & "E.KAMOKU_NAME AS KAMOKU_NAMEC,"
        strSQL = strSQL & "A.DENPYO_KINGAKU,"
        strSQL = strSQL & "A.DENPYO_TEKIYOU,"
        strSQL = strSQL & "A.AITESAKI_CD,"
        strSQL = strSQL & "D.AITESAKI_NAME"
        strSQL = strSQL & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_AITESAKI D,MST_KAMOKU E"

        strSQL = strSQL & " Where B.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And B.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " AND C.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And C.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " AND D.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And D.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " And D.KAMOKU_CD=" & MKamokuCD
        strSQL = strSQL & " And D.AITESAKI_CD=" & AitesakiCD
        strSQL = strSQL & " AND E.KAIINN_NO = " & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And E.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        ' A journal row touching any of the three accounts qualifies on either side;
        ' fnReportDataInsert decides the sign from which side it is.
        strSQL = strSQL & " And (E.KAMOKU_CD = 55 or E.KAMOKU_CD = 56 or E.KAMOKU_CD = 35)"
        strSQL = strSQL & " And (A.KARI_MKAMOKU_CD = E.MKAMOKU_CD OR A.KASI_MKAMOKU_CD = E.MKAMOKU_CD)"

        strSQL = strSQL & " And A.KAIINN_NO =" & commonApp.objKaiinn.KaiinnNo
        strSQL = strSQL & " And A.KAIINN_SNO = " & commonApp.objKaiinn.KaiinnSno
        strSQL = strSQL & " And A.DENPYO_DATE >= " & swf
        strSQL = strSQL & " And A.DENPYO_DATE <= " & swt

        strSQL = strSQL & " And A.AITESAKI_CD=" & AitesakiCD

        strSQL = strSQL & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        strSQL = strSQL & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"
        strSQL = strSQL & " And A.AITESAKI_CD = D.AITESAKI_CD"


        strSQL = strSQL & " Order By A.AITESAKI_CD,A.DENPYO_DATE,A.DENPYO_SYL"

        Try
            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            reader = cm.ExecuteReader()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then cn.Close()
            Return -1
        End Try

        Return 0

    End Function


    'レポート基本情報登録処理
    Public Function fnReportDataInsert(ByVal cn As System.Data.OleDb.OleDbConnection, _
                                      ByVal tran As System.Data.OleDb.OleDbTransaction) As Integer

        ' strf and strt are the yyyymmdd lower and upper bounds passed to both select functions.
        Dim strf, strt As String
        Dim zengetu As String
        Dim ret As Integer
        Dim dtHojyo As DataTable
        Dim dtAite As DataTable
        Dim TCncn As System.Data.OleDb.OleDbConnection
        Dim readerSiwake As System.Data.OleDb.OleDbDataReader
        Dim sKamokuCD As String
        Dim sAiteCD As String
        Dim sAiteNm As String
        Dim sAiteBikou As String
        Dim toketuki As Integer
        Dim y2 As Decimal
        Dim y3, y4, y5, y6 As Decimal
        Dim SoukeiY1, SoukeiY2, SoukeiY3 As Decimal
        Dim TotalY1, TotalY2, TotalY3 As Decimal
        ' RecCnt starts at 0 and is never reset. It numbers every row written across all
        ' sub-accounts and counterparties, and it is also the count tested for the
        ' nothing-to-print result.
        Dim RecCnt As Integer

        Dim intEMax As Integer
        Dim intE As Integer

        Dim weki As Integer
        Dim gengou, strNen As String
        ' Indexed by the era number from JapaneseCalendar.GetEra minus one, where GetEra numbers
        ' Meiji 1 through Reiwa 5. Slots 5 and 6 give a placeholder label for any later era
        ' number.
        Dim Kshinengou(6) As String

        ' 2020年5月1日　西暦2020年対応（昭和はいってます）
        Kshinengou(0) = "明治"
        Kshinengou(1) = "大正"
        Kshinengou(2) = "昭和"
        Kshinengou(3) = "平成"
        Kshinengou(4) = "令和"
        Kshinengou(5) = "＊＊"
        Kshinengou(6) = "＊＊"

        Dim intDay As Integer
        Dim dt2 As DateTime
        Dim jc As New System.Globalization.JapaneseCalendar

        dtHojyo = New DataTable
        dtAite = New DataTable
        TCncn = New System.Data.OleDb.OleDbConnection


        TCncn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                       Application.StartupPath & "\aoiro5_h.mdb"

        readerSiwake = Nothing
        '区分にかかわらず当年月日作成
        dtHojyo = Nothing

        ' Reloads the member record for the branch number in txtSNo, and every later query reads
        ' KaiinnSno and Kisyunbi from it. Returning -1 here leaves the transaction untouched, so
        ' fnReportControl rolls it back.
        ret = commonApp.fnApp_GetKaiinnInfo(commonApp.objKaiinn.KaiinnNo, txtSNo.Text)
        If ret <> 0 Then
            MessageBox.Show("指定した枝番はありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        ' Kisyunbi is formatted as mmdd, so with spubYear 2020 and Kisyunbi 101, strf is 20200101.
        strf = CStr(spubYear) & Format(commonApp.objKaiinn.Kisyunbi, "0000")
        strt = commonApp.fnApp_KaikeiLastDate(spubYear)

        ' Splits the same mmdd into month 1 and day 1 to build the period start date 2020-01-01.
        toketuki = CInt(Strings.Left(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2))
        intDay = CInt(Strings.Right(Format(commonApp.objKaiinn.Kisyunbi, "0000"), 2))
        dt2 = New DateTime(spubYear, toketuki, intDay)
        ' That date falls in era 5, so gengou is 令和, GetYear gives 2, and swnengou becomes 令和02年.
        weki = jc.GetEra(dt2)
        gengou = Kshinengou(weki - 1)
        strNen = jc.GetYear(dt2).ToString("00") & "年"
        Me.swnengou = gengou & strNen

        '賃貸先別--------------------------------------------------------------------

        ret = commonApp.fnApp_Hojyoselect("5500", dtHojyo)

        If ret <> 0 Then
            Return -1
        End If

        ' Each sub-account row is handled by the branch for the checked option. RecCnt and the
        ' TotalY sums carry over from one sub-account to the next.
        For intE = 0 To dtHojyo.Rows.Count - 1

            sKamokuCD = dtHojyo.Rows(intE).Item("MKAMOKU_CD").ToString

            ' Per-counterparty detail: for every counterparty of this sub-account, each matching
            ' journal row becomes one REP_09 row.
            If optKasituke.Checked = True Then
                ret = commonApp.fnApp_CreateAiteTable(commonApp.objKaiinn.KaiinnNo, _
                                                      commonApp.objKaiinn.KaiinnSno, _
                                                      sKamokuCD, _
                                                      dtAite)

                If ret = -1 Then
                    Return -1
                End If

                For intEMax = 0 To dtAite.Rows.Count - 1

                    sAiteCD = dtAite.Rows(intEMax).Item("AITESAKI_CD").ToString

                    ' TCncn is separate from the transaction connection cn, so its reader can stay
                    ' open while fnIns09 inserts through cn. Closing TCncn first also ends the
                    ' reader left by the previous counterparty.
                    If TCncn.State = ConnectionState.Open Then TCncn.Close()
                    TCncn.Open()
                    ret = fnDataSelectFudosanKamoku(TCncn, readerSiwake, sKamokuCD, sAiteCD, strf, strt)

                    If ret = -1 Then
                        If TCncn.State = ConnectionState.Open Then TCncn.Close()
                        Return -1
                    End If

                    SoukeiY1 = 0
                    SoukeiY2 = 0
                    SoukeiY3 = 0
                    y2 = 0

                    Do While readerSiwake.Read()

                        zengetu = ""

                        ' A credit to 55, 56 or 35 counts as income, and the credit side is tested
                        ' first. For example, 80000 credited to 55 gives y2 80000 and the debit
                        ' account's name, while the same amount debited to one of those accounts
                        ' gives -80000 and the credit account's name.
                        If (readerSiwake("KASI_KAMOKU_CD").ToString = "55") Or (readerSiwake("KASI_KAMOKU_CD").ToString = "56") Or (readerSiwake("KASI_KAMOKU_CD").ToString = "35") Then
                            y2 = CDec(common.NCK(readerSiwake("DENPYO_KINGAKU").ToString, "0"))
                            zengetu = common.NCK(readerSiwake("KAMOKU_NAMEA").ToString, "")
                        ElseIf (readerSiwake("KARI_KAMOKU_CD").ToString = "55") Or (readerSiwake("KARI_KAMOKU_CD").ToString = "56") Or (readerSiwake("KARI_KAMOKU_CD").ToString = "35") Then
                            y2 = -CDec(common.NCK(readerSiwake("DENPYO_KINGAKU").ToString, "0"))
                            zengetu = common.NCK(readerSiwake("KAMOKU_NAMEB").ToString, "")
                        End If

                        'REP_09作成
                        ret = fnIns09(cn, tran, RecCnt, readerSiwake, y2, zengetu, swnengou, 1)
                        If ret <> 0 Then
                            If TCncn.State = ConnectionState.Open Then TCncn.Close()
                            Return -1
                        End If

                        RecCnt = RecCnt + 1


                    Loop

                Next

                ' Return 1, after the last sub-account, means nothing to print in any of them.
                ' fnReportControl then shows a message and rolls back.
                If RecCnt = 0 And intE = dtHojyo.Rows.Count - 1 Then
                    If TCncn.State = ConnectionState.Open Then TCncn.Close()
                    Return 1
                End If

            ElseIf optTukibetu.Checked = True Then


                ' Monthly listing: one query per sub-account covers all of its counterparties in
                ' slip order, using the same sign rule and REP_09 insert as the detail branch.
                If TCncn.State = ConnectionState.Open Then TCncn.Close()
                TCncn.Open()
                ret = fnDataSelectTukibetu(TCncn, readerSiwake, sKamokuCD, strf, strt)

                If ret = -1 Then
                    If TCncn.State = ConnectionState.Open Then TCncn.Close()
                    Return -1
                End If


                Do While readerSiwake.Read()

                    zengetu = ""

                    If (readerSiwake("KASI_KAMOKU_CD").ToString = "55") Or (readerSiwake("KASI_KAMOKU_CD").ToString = "56") Or (readerSiwake("KASI_KAMOKU_CD").ToString = "35") Then
                        y2 = CDec(common.NCK(readerSiwake("DENPYO_KINGAKU").ToString, "0"))
                        zengetu = common.NCK(readerSiwake("KAMOKU_NAMEA").ToString, "")
                    ElseIf (readerSiwake("KARI_KAMOKU_CD").ToString = "55") Or (readerSiwake("KARI_KAMOKU_CD").ToString = "56") Or (readerSiwake("KARI_KAMOKU_CD").ToString = "35") Then
                        y2 = -CDec(common.NCK(readerSiwake("DENPYO_KINGAKU").ToString, "0"))
                        zengetu = common.NCK(readerSiwake("KAMOKU_NAMEB").ToString, "")
                    End If

                    'REP_09作成
                    ret = fnIns09(cn, tran, RecCnt, readerSiwake, y2, zengetu, swnengou, 1)
                    If ret <> 0 Then
                        If TCncn.State = ConnectionState.Open Then TCncn.Close()
                        Return -1
                    End If

                    RecCnt = RecCnt + 1

                Loop

                If RecCnt = 0 And intE = dtHojyo.Rows.Count - 1 Then
                    If TCncn.State = ConnectionState.Open Then TCncn.Close()
                    Return 1
                End If

            Else
                '不動産所得内容用

                ret = commonApp.fnApp_CreateAiteTable(commonApp.objKaiinn.KaiinnNo, _
                                                commonApp.objKaiinn.KaiinnSno, _
                                                sKamokuCD, _
                                                dtAite)
                If ret = -1 Then
                    Return -1
                End If


                ' Breakdown listing: each counterparty of the sub-account gets at most one REP_092
                ' row holding balances, and those balances also feed the total row.
                For intEMax = 0 To dtAite.Rows.Count - 1

                    sAiteCD = dtAite.Rows(intEMax).Item("AITESAKI_CD").ToString '取引先コードを次の処理へ渡す
                    sAiteNm = dtAite.Rows(intEMax).Item("AITESAKI_NAME").ToString  '取引先名称を次の処理へ
                    ' BIKOU ends up in the JYUSYO column through fnIns092.
                    sAiteBikou = dtAite.Rows(intEMax).Item("BIKOU").ToString  '推移表　備考


                    '今回取引先の前期繰越残高
                    ret = commonApp.fnAPP_ZenKei3("55", spubYear, 12, sAiteCD, y3, y4, 0, 1) 'y3赤金額　y4青金額
                    If ret <> 0 Then
                        Return -1
                    End If
                    ' SoukeiY1 is the blue amount minus the red amount for account 55; SoukeiY2
                    ' below does the same for 56.
                    SoukeiY1 = y4 - y3

                    ret = commonApp.fnAPP_ZenKei3("56", spubYear, 12, sAiteCD, y3, y4, 0, 1) 'y3赤金額　y4青金額
                    If ret <> 0 Then
                        Return -1
                    End If
                    SoukeiY2 = y4 - y3

                    '共益費
                    ret = commonApp.fnAPP_ZenKei3("35", spubYear, 12, sAiteCD, y3, y4, 0, 1) 'y3赤金額　y4青金額
                    If ret <> 0 Then
                        Return -1
                    End If

                    ' For the next-year option, the previous year's 35 figures are added as well.
                    ' With KAMOKU_KISYUZAN 10000, y4 3000, y3 1000, y6 500 and y5 200, SoukeiY3 is
                    ' 12300; the current-year option gives 12000.
                    If cmbTaisyouNen.SelectedIndex = 1 Then
                        '次年
                        ret = commonApp.fnAPP_ZenKei3("35", spubYear - 1, 12, sAiteCD, y5, y6, 0, 1)
                        If ret <> 0 Then
                            Return -1
                        End If
                        SoukeiY3 = CDec(common.NCK(dtAite.Rows(intEMax).Item("KAMOKU_KISYUZAN").ToString, "0")) + y4 + y6 - y3 - y5 'y4共益費残金額　y6共益費残額額
                    Else
                        SoukeiY3 = CDec(common.NCK(dtAite.Rows(intEMax).Item("KAMOKU_KISYUZAN").ToString, "0")) + y4 - y3
                    End If

                    If TCncn.State = ConnectionState.Open Then TCncn.Close()
                    TCncn.Open()
                    ret = fnDataSelectFudosanKamoku(TCncn, readerSiwake, sKamokuCD, sAiteCD, strf, strt)

                    If ret = -1 Then
                        If TCncn.State = ConnectionState.Open Then TCncn.Close()
                        Return -1
                    End If

                    'データがなく取引先残額が0行はREP有無は無
                    If (readerSiwake.Read() = False) And (SoukeiY3 = 0) Then
                        Continue For
                    End If

                    ' The row consumed by Read serves only as a presence test. This branch writes
                    ' no journal rows, just the counterparty's three balances.
                    ret = fnIns092(cn, tran, RecCnt, sAiteCD, sAiteNm, sAiteBikou, SoukeiY1, SoukeiY2, SoukeiY3)
                    If ret <> 0 Then
                        If TCncn.State = ConnectionState.Open Then TCncn.Close()
                        Return -1
                    End If

                    RecCnt = RecCnt + 1

                    ' The totals include only counterparties that got a row, matching the sums
                    ' fnInsTotal writes after the loop.
                    TotalY1 = TotalY1 + SoukeiY1
                    TotalY2 = TotalY2 + SoukeiY2
                    TotalY3 = TotalY3 + SoukeiY3

                Next

                ' Counterparties skipped by Continue For add nothing to RecCnt, so a set in which
                ' every counterparty had no rows and a zero balance also ends here.
                If RecCnt = 0 And intE = dtHojyo.Rows.Count - 1 Then
                    If TCncn.State = ConnectionState.Open Then TCncn.Close()
                    Return 1
                End If

            End If

        Next

        ' The total row gets SYLAL_NO equal to RecCnt, one past the last detail row.
        If optUtiwake.Checked = True Then
            ret = fnInsTotal(cn, tran, RecCnt, TotalY1, TotalY2, TotalY3)
            If ret <> 0 Then
                Return -1
            End If
        End If

        ' Exit Function leaves the Integer result at its default of 0, which fnReportControl
        ' treats as success and commits.
        If TCncn.State = ConnectionState.Open Then TCncn.Close()
        Exit Function

    End Function


    'レポート基本情報削除処理
    Public Function fnReportDataDelete() As Integer

        Dim cn As New System.Data.OleDb.OleDbConnection
        Dim cm As New System.Data.OleDb.OleDbCommand
        Dim strSQL As String = ""

        ' Only the table for the selected listing is emptied. This runs on its own connection
        ' outside the transaction, so the delete stands even if the later insert is rolled back.
        If optKasituke.Checked = True Or optTukibetu.Checked = True Then
            strSQL = "Delete From REP_09"
        ElseIf optUtiwake.Checked = True Then
            strSQL = "Delete From REP_092"
        End If

        Try
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                           Application.StartupPath & "\aoiro5_h.mdb"
            cn.Open()

            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            cm.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then cn.Close()
            Return -1
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        Return 0
    End Function



    ''' <summary>
    ''' Idx 0 prints straight away and any other value opens the preview form; RepKubun 0 selects
    ''' Rep_09 and 1 selects Rep_092. The table is emptied and refilled before the report runs. A
    ''' result of -1 rolls back without a further message, because the helpers already showed one,
    ''' while 1 shows the no-data message.
    ''' </summary>
    Public Sub fnReportControl(ByVal Idx As Integer, ByVal RepKubun As Integer)

        Dim ret As Integer
        Dim Rpt09 As New Rep_09
        Dim Rpt092 As New Rep_092
        Dim TranCn As New System.Data.OleDb.OleDbConnection
        Dim tran As System.Data.OleDb.OleDbTransaction

        '------------------------------------------
        'レポート基本情報削除処理
        '------------------------------------------

        ret = Me.fnReportDataDelete()

        If ret <> 0 Then
            Exit Sub
        End If


        ''------------------------------------------
        ''レポートデータ作成
        ''------------------------------------------
        TranCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                                  Application.StartupPath & "\aoiro5_h.mdb"

        TranCn.Open()

        tran = TranCn.BeginTransaction()

        'レポート基本情報登録処理、
        ret = Me.fnReportDataInsert(TranCn, tran)
        If ret = -1 Then
            ' The insert helpers may already have rolled back, which leaves tran.Connection
            ' Nothing. Checking it avoids a second rollback, which would throw on a finished
            ' transaction.
            If tran.Connection IsNot Nothing Then tran.Rollback()
            If TranCn.State = ConnectionState.Open Then TranCn.Close()
            Exit Sub
        ElseIf ret = 1 Then
            MessageBox.Show("印字対象データはありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' A result of 1 comes only from paths where no insert failed, so the transaction is
            ' still pending here.
            tran.Rollback()
            If TranCn.State = ConnectionState.Open Then TranCn.Close()
            Exit Sub
        End If

        ' Committing makes the new rows permanent before the report is run.
        tran.Commit()

        If TranCn.State = ConnectionState.Open Then TranCn.Close()


        If RepKubun = 0 Then
            ' With Idx 0 the document is built and sent to print; otherwise it is shown modally in
            ' frmPreview.
            If Idx = 0 Then
                Rpt09.Run _
(False)
                Rpt09.Document.Print(False, False, False)
            Else
                Rpt09.Run()

                frmPreview.ARViewer1.Document = Rpt09.Document
                frmPreview.Refresh()

                frmPreview.ShowDialog()

            End If

            Rpt09.Dispose()
            Rpt09 = Nothing
        Else
            If Idx = 0 Then
                Rpt092.Run _
(False)
                Rpt092.Document.Print(False, False, False)
            Else
                Rpt092.Run()

                frmPreview.ARViewer1.Document = Rpt092.Document
                frmPreview.Refresh()

                frmPreview.ShowDialog()

            End If

            Rpt092.Dispose()
            Rpt092 = Nothing
        End If

    End Sub

    Private Sub frmJK00_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub frmJK00_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Enter acts like Tab: focus moves to the next control in tab order, and Handled keeps the
        ' key from reaching the control. KeyPreview, set in Load, lets the form see the key first.
        If e.KeyChar = Chr(13) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If

    End Sub

    Private Sub frmJK00_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ret As Integer
        Dim wmsg As String

        ' If another running process has the same name, this one ends at once with End.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        Me.Text = "青色会計ソフトVer5.0<家賃収入一覧>"

        KeyPreview = True
        objKaiinn = New clsKaiinn
        objKamoku = New clsKamoku

        Me.Cursor = Cursors.WaitCursor
        ' A result of 1 means no member information exists, and any other nonzero result ends the
        ' program without a message.
        ret = fnApp_GetKaiinnInfo("", "")
        Me.Cursor = Cursors.Default

        If ret = 1 Then
            Beep()
            wmsg = "会員情報がありません。"
            MessageBox.Show(wmsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf ret <> 0 Then
            End
        End If

        lblSyougou.Text = ""
        cmbTaisyouNen.SelectedIndex = 0

        spubYear = objKaiinn.Nen

        optKasituke.Checked = True

        txtSNo.Text = "1"
        Me.ActiveControl = txtSNo
        txtSNo.SelectAll()

    End Sub


    Private Sub cmbTaisyouNen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTaisyouNen.Click

    End Sub

    Private Sub cmbTaisyouNen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTaisyouNen.SelectedIndexChanged

        If cmbTaisyouNen.SelectedIndex = 0 Then
            spubYear = objKaiinn.Nen
        Else
            ' Format yields text such as 2021 for Nen 2020, which Option Strict Off converts back
            ' into the Integer field.
            spubYear = Format(objKaiinn.Nen + 1, "0000")
        End If

    End Sub


    Private Sub txtSNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSNo.Enter
        txtSNo.SelectAll()
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        fnAppChkTextBox(txtSNo, e, 1, 0)
    End Sub

    Private Sub txtSNo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        txtSNo.SelectAll()
    End Sub

    Private Sub txtSNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSNo.TextChanged

    End Sub


    Private Sub txtSNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSNo.Validating
        Dim ret As Integer

        If Trim(txtSNo.Text) <> "" Then
            ' Normalizes the entry, e.g. 007 becomes 7, then looks up that branch to show its
            ' trade name; an unknown branch blanks the label.
            txtSNo.Text = Format(CInt(txtSNo.Text), "0")
            ret = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)
            If ret = 0 Then
                lblSyougou.Text = objKaiinn.Syougou
            Else
                lblSyougou.Text = ""
            End If
        Else
            Me.lblSyougou.Text = ""
        End If

    End Sub

    Private Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnd.Click

        Me.Close()

    End Sub

    Private Sub cmdPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrev.Click
        ' An empty branch number stops here, before any report table is emptied.
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Both the detail and monthly listings use Rep_09, while the breakdown uses Rep_092.
        If optKasituke.Checked = True Or optTukibetu.Checked = True Then
            Me.fnReportControl(1, 0)
        ElseIf optUtiwake.Checked = True Then
            Me.fnReportControl(1, 1)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()

            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Uses the same routing as Preview, but with Idx 0 so the report prints directly.
        If optKasituke.Checked = True Or optTukibetu.Checked = True Then
            Me.fnReportControl(0, 0)
        ElseIf optUtiwake.Checked = True Then
            Me.fnReportControl(0, 1)
        End If

        Me.Cursor = Cursors.Default

    End Sub
End Class

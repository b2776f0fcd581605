Imports System.Data.OleDb
Imports System.Globalization


''' <summary>
''' Builds a per-counterparty ledger report and then prints or previews it. The first command-line
''' argument picks receivables, payables or a chosen bank account, and the report rows are written
''' into the REP_06 table. A print or preview click checks the month/day range, then fnReportControl
''' empties REP_06, opens one transaction and calls fnReportDataInsert, which walks each account and
''' each of its counterparties, reading journal rows through fnDataSelect and the opening balance
''' through fnAiteZenZan. Detail rows are written through fnIns06 one row behind the reader, so when
''' the accounting month changes fnAiteZenKei and fnInsKei06 can add a month total and a cumulative
''' total right after that month's last row. The shared objKaiinn and objKamoku objects supply
''' member, date and balance-direction data, while the caller carries the running balance and the
''' row number from one insert to the next.
''' </summary>
Public Class frmJI00
    ''' <summary>
    ''' Mode taken from the command line in frmJI00_Load. "0" reports account group 1600, "1"
    ''' reports group 3400, and "2" reports the account picked in cmbKamoku. It also sets the window
    ''' title and whether the account combo is shown.
    ''' </summary>
    Dim cmdstr As String
    ''' <summary>
    ''' Fiscal year the report covers. It is set from objKaiinn.Nen at load, and to Nen or Nen + 1
    ''' by cmbTaisyouNen. It feeds fnApp_ConvNen when month/day text becomes a full date, and it
    ''' gives the year of the fiscal start date behind the era label.
    ''' </summary>
    Public spubYear As Integer


    ''' <summary>
    ''' Writes one total row into REP_06 on cn under tran. flg 2 gives a month-total row (KFLG 2)
    ''' labelled with savTuki; any other flg gives a cumulative row (KFLG 3). Date, summary and
    ''' counterparty fields come from objSiwakeData, which the caller passes as the month's last
    ''' detail row. The amounts come from fnAiteZenKei, and zandaka/kurikosi are the caller's
    ''' running and opening balances. Returns 0, or -1 after showing the error; rolling back is left
    ''' to the caller.
    ''' </summary>
    Public Function fnInsKei06(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
                ByVal wlr As Long, ByVal objSiwakeData As clsSiwakeData, _
                ByVal nengou As String, ByVal MKamokuCD As String, ByVal KamokuName As String, _
                ByVal savTuki As Integer, ByVal lwkarikei1 As Decimal, ByVal lwkasikei1 As Decimal, _
                ByVal zandaka As Decimal, ByVal kurikosi As Decimal, ByVal flg As Integer) As Integer

        Dim mySql As String
        Dim mycom As OleDbCommand

        mySql = ""
        mySql = mySql & "Insert Into REP_06("
        mySql = mySql & "SYLAL_NO,"             '枝番
        mySql = mySql & "KAIINN_NO,"            '会員番号
        mySql = mySql & "KAIINN_SNO,"           '会員枝番号
        mySql = mySql & "DENPYO_NEN,"           '伝票（年）
        mySql = mySql & "DENPYO_TUKI,"          '伝票（月）
        mySql = mySql & "DENPYO_HI,"            '伝票（日）
        mySql = mySql & "DENPYO_DATE,"          '仕訳日付
        mySql = mySql & "NENGOU,"               '年号（漢字）
        mySql = mySql & "SYOUGOU,"              '商号
        mySql = mySql & "KAMOKU_CD,"            '大科目コード
        mySql = mySql & "HOJYO_CD,"             '補助科目コード
        mySql = mySql & "KAMOKU_HOJYO_CD,"      '科目コード
        mySql = mySql & "KAMOKU,"               '科目名
        mySql = mySql & "TEKIYOU_NAME,"         '摘要
        mySql = mySql & "AITE_NAME,"            '相手科目名
        mySql = mySql & "NYUUKIN,"              '入金額
        mySql = mySql & "SYUKKINN,"             '出金額
        mySql = mySql & "ZANDAKA,"              '残高
        mySql = mySql & "KURIKOSI,"             '繰越額
        mySql = mySql & "KFLG,"                 '0:明細 2:月計 3:累計
        mySql = mySql & "AITESAKI_CD,"          '相手先コード
        mySql = mySql & "AITESAKI_NAME"         '相手先名
        mySql = mySql & ") VALUES ("
        ' SYLAL_NO is the caller's running counter, so it keeps the order in which rows were
        ' produced.
        mySql = mySql & wlr & ","                                           'SYLAL_NO
        mySql = mySql & objKaiinn.KaiinnNo & ","                            'KAIINN_NO
        mySql = mySql & objKaiinn.KaiinnSno & ","                           'KAIINN_SNO
        ' nengou is the era label built in fnReportDataInsert, such as "令和05年". Characters 3-4
        ' give the two-digit era year "05", and the first two characters (NENGOU below) give the
        ' era name "令和".
        mySql = mySql & Mid(nengou, 3, 2) & ","                             'DENPYO_NEN
        mySql = mySql & NCK(objSiwakeData.DENPYO_TUKI, "0") & ","           'DENPYO_TUKI
        mySql = mySql & NCK(objSiwakeData.DENPYO_HI, "0") & ","             'DENPYO_HI
        mySql = mySql & NCK(objSiwakeData.DENPYO_DATE, "0") & ","           'DENPYO_DATE
        mySql = mySql & VC2(Strings.Left(nengou, 2)) & ","                  'NENGOU
        mySql = mySql & VC2(objKaiinn.Syougou) & ","                        'SYOUGOU
        ' For a four-digit code such as "1601", "16" goes to KAMOKU_CD, "01" to HOJYO_CD and the
        ' whole code to KAMOKU_HOJYO_CD.
        mySql = mySql & Strings.Left(MKamokuCD, 2) & ","                    'KAMOKU_CD
        mySql = mySql & Strings.Right(MKamokuCD, 2) & ","                   'HOJYO_CD
        mySql = mySql & (MKamokuCD) & ","                                   'KAMOKU_HOJYO_CD
        mySql = mySql & VC2(KamokuName) & ","                               'KAMOKU
        mySql = mySql & VC2(NCK(objSiwakeData.DENPYO_TEKIYOU, "")) & ","    'TEKIYOU_NAME
        If flg = 2 Then
            mySql = mySql & VC2("    " & Format(savTuki, "00") & "月 計") & ","            'AITE_NAME
        Else
            mySql = mySql & VC2("    累　計") & ","                          'AITE_NAME
        End If
        ' The debit-side sum goes to NYUUKIN and the credit-side sum to SYUKKINN, the same column
        ' sides fnIns06 uses for detail rows.
        mySql = mySql & lwkarikei1 & ","                                    'NYUUKIN
        mySql = mySql & lwkasikei1 & ","                                    'SYUKKINN
        mySql = mySql & zandaka & ","                                       'ZANDAKA
        mySql = mySql & kurikosi & ","                                      'KURIKOSI
        If flg = 2 Then
            mySql = mySql & "2" & ","                                   'KFLG
        Else
            mySql = mySql & "3" & ","                                   'KFLG
        End If

        mySql = mySql & NCK(objSiwakeData.AITESAKI_CD, "0") & ","       'AITESAKI_CD
        mySql = mySql & VC2(objSiwakeData.AITESAKI_NAME)                'AITESAKI_NAME


        mySql = mySql & ")"


        ' Runs under the caller's transaction, so total rows commit or roll back together with the
        ' detail rows around them.
        Try
            mycom = New OleDbCommand(mySql, cn)
            mycom.Transaction = tran
            mycom.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Writes one detail row (KFLG 0) for a journal entry and moves the running balance on. When
    ''' the report account is the debit account, the amount is an inflow and the credit account's
    ''' name is shown as the other side. Otherwise it is an outflow and the debit account's name is
    ''' shown. zandaka is ByRef, so the caller's variable holds the new balance for the next call;
    ''' kurikosi is written unchanged. On an insert error it rolls back tran itself and returns -1.
    ''' </summary>
    Public Function fnIns06(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
            ByVal wlr As Long, ByVal objSiwakeData As clsSiwakeData, _
            ByVal nengou As String, ByVal MKamokuCD As String, ByVal KamokuName As String, _
            ByRef zandaka As Decimal, ByVal kurikosi As Decimal) As Integer

        Dim mySql As String
        Dim mycom As OleDbCommand
        Dim KamokuCD As String
        Dim nyukin, syukkin As Decimal


        If cmdstr = "0" Then
            KamokuCD = "16"

        ElseIf cmdstr = "1" Then
            KamokuCD = "34"

        ElseIf cmdstr = "2" Then
            KamokuCD = Strings.Left(Me.cmbKamoku.Text, 2)

        End If

        mySql = ""
        mySql = mySql & "Insert Into REP_06("
        mySql = mySql & "SYLAL_NO,"             '枝番
        mySql = mySql & "KAIINN_NO,"            '会員番号
        mySql = mySql & "KAIINN_SNO,"           '会員枝番号
        mySql = mySql & "DENPYO_NEN,"           '伝票（年）
        mySql = mySql & "DENPYO_TUKI,"          '伝票（月）
        mySql = mySql & "DENPYO_HI,"            '伝票（日）
        mySql = mySql & "DENPYO_DATE,"          '仕訳日付
        mySql = mySql & "NENGOU,"               '年号（漢字）
        mySql = mySql & "SYOUGOU,"              '商号
        mySql = mySql & "KAMOKU_CD,"            '大科目コード
        mySql = mySql & "HOJYO_CD,"             '補助科目コード
        mySql = mySql & "KAMOKU_HOJYO_CD,"      '科目コード
        mySql = mySql & "KAMOKU,"               '科目名
        mySql = mySql & "TEKIYOU_NAME,"         '摘要
        mySql = mySql & "AITE_NAME,"            '相手科目名
        mySql = mySql & "NYUUKIN,"              '入金額
        mySql = mySql & "SYUKKINN,"             '出金額
        mySql = mySql & "ZANDAKA,"              '残高
        mySql = mySql & "KURIKOSI,"             '繰越額
        mySql = mySql & "KFLG,"                 '0:明細 2:月計 3:累計
        mySql = mySql & "AITESAKI_CD,"          '相手先コード
        mySql = mySql & "AITESAKI_NAME"       '相手先名
        mySql = mySql & ") VALUES ("
        mySql = mySql & wlr & ","                                           'SYLAL_NO
        mySql = mySql & objKaiinn.KaiinnNo & ","                            'KAIINN_NO
        mySql = mySql & objKaiinn.KaiinnSno & ","                           'KAIINN_SNO
        mySql = mySql & Mid(nengou, 3, 2) & ","                             'DENPYO_NEN
        mySql = mySql & NCK(objSiwakeData.DENPYO_TUKI, "0") & ","           'DENPYO_TUKI
        mySql = mySql & NCK(objSiwakeData.DENPYO_HI, "0") & ","             'DENPYO_HI
        mySql = mySql & NCK(objSiwakeData.DENPYO_DATE, "0") & ","           'DENPYO_DATE
        mySql = mySql & VC2(Strings.Left(nengou, 2)) & ","                  'NENGOU
        mySql = mySql & VC2(objKaiinn.Syougou) & ","                        'SYOUGOU
        mySql = mySql & Strings.Left(MKamokuCD, 2) & ","                    'KAMOKU_CD
        mySql = mySql & Strings.Right(MKamokuCD, 2) & ","                   'HOJYO_CD
        mySql = mySql & (MKamokuCD) & ","                                   'KAMOKU_HOJYO_CD
        mySql = mySql & VC2(KamokuName) & ","                              'KAMOKU
        mySql = mySql & VC2(NCK(objSiwakeData.DENPYO_TEKIYOU, "")) & ","      'TEKIYOU_NAME
        ' Example: an entry of 300 with the report account on the debit side gives NYUUKIN 300 and
        ' SYUKKINN 0; on the credit side it gives 0 and 300.
        If objSiwakeData.KARI_MKAMOKU_CD = CInt(MKamokuCD) Then
            mySql = mySql & VC2(objSiwakeData.KASI_KAMOKU_NAME) & ","             'AITE_NAME
            nyukin = NCK(objSiwakeData.DENPYO_KINGAKU, "0")                 'NYUUKIN
            syukkin = 0                                                     'SYUKKINN
        Else
            mySql = mySql & VC2(objSiwakeData.KARI_KAMOKU_NAME) & ","            'AITE_NAME
            nyukin = 0                                                          'NYUUKIN
            syukkin = NCK(objSiwakeData.DENPYO_KINGAKU, "0")                    'SYUKKINN
        End If

        ' ZanKubun sets the direction. With zandaka 1000 and an inflow of 300, ZanKubun 0 gives
        ' 1300 and any other value gives 700. For each counterparty, fnAiteZenZan calls
        ' fnApp_GetKamokuInfo for the account before any detail row for it is written, and it
        ' reads the same objKamoku.ZanKubun.
        If objKamoku.ZanKubun = 0 Then
            zandaka = zandaka + nyukin - syukkin

        Else
            zandaka = zandaka - nyukin + syukkin


        End If

        mySql = mySql & nyukin & ","                                       'NYUUKIN
        mySql = mySql & syukkin & ","                                      'SYUKKINN
        ' The balance written is the one after this entry, so each row shows the balance including
        ' itself.
        mySql = mySql & zandaka & ","                                       'ZANDAKA
        mySql = mySql & kurikosi & ","                                      'KURIKOSI
        mySql = mySql & "0" & ","                                           'KFLG
        mySql = mySql & NCK(objSiwakeData.AITESAKI_CD, "0") & ","           'AITESAKI_CD
        mySql = mySql & VC2(objSiwakeData.AITESAKI_NAME)                    'AITESAKI_NAME


        mySql = mySql & ")"


        Try
            mycom = New OleDbCommand(mySql, cn)
            mycom.Transaction = tran
            mycom.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Unlike fnInsKei06, this rolls back here. fnReportControl checks tran.Connection
            ' before rolling back, because a finished transaction no longer has a connection.
            tran.Rollback()
            Return -1
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Copies the reader's current row into a new clsSiwakeData and returns it through the ByRef
    ''' parameter. A fresh object is made each call, so the object the caller held before stays as
    ''' it was; this is what lets fnReportDataInsert keep one row buffered while it reads the next.
    ''' KAMOKU_NAMEA and KAMOKU_NAMEB are the debit and credit account-name aliases from
    ''' fnDataSelect's query. Always returns 0.
    ''' </summary>
    Public Function fnSetSiwakeData(ByVal readerSiwake As OleDbDataReader, _
                ByRef objSiwakeData As clsSiwakeData) As Integer



        objSiwakeData = New clsSiwakeData


        objSiwakeData.DENPYO_NEN = NCK(readerSiwake.Item("DENPYO_NEN").ToString(), "0")
        objSiwakeData.DENPYO_TUKI = NCK(readerSiwake.Item("DENPYO_TUKI").ToString(), "0")
        objSiwakeData.DENPYO_HI = NCK(readerSiwake.Item("DENPYO_HI").ToString(), "0")
        objSiwakeData.DENPYO_DATE = NCK(readerSiwake.Item("DENPYO_DATE").ToString(), "0")
        objSiwakeData.KARI_MKAMOKU_CD = NCK(readerSiwake.Item("KARI_MKAMOKU_CD").ToString(), "0")
        objSiwakeData.KARI_KAMOKU_CD = NCK(readerSiwake.Item("KARI_KAMOKU_CD").ToString(), "0")
        objSiwakeData.KARI_HOJYO_CD = NCK(readerSiwake.Item("KARI_HOJYO_CD").ToString(), "0")
        objSiwakeData.KARI_KAMOKU_NAME = NCK(readerSiwake.Item("KAMOKU_NAMEA").ToString(), "")
        objSiwakeData.KASI_MKAMOKU_CD = NCK(readerSiwake.Item("KASI_MKAMOKU_CD").ToString(), "0")
        objSiwakeData.KASI_KAMOKU_CD = NCK(readerSiwake.Item("KASI_KAMOKU_CD").ToString(), "0")
        objSiwakeData.KASI_HOJYO_CD = NCK(readerSiwake.Item("KASI_HOJYO_CD").ToString(), "0")
        objSiwakeData.KASI_KAMOKU_NAME = NCK(readerSiwake.Item("KAMOKU_NAMEB").ToString(), "")
        objSiwakeData.DENPYO_KINGAKU = NCK(readerSiwake.Item("DENPYO_KINGAKU").ToString(), "0")
        objSiwakeData.DENPYO_TEKIYOU = NCK(readerSiwake.Item("DENPYO_TEKIYOU").ToString(), "")
        objSiwakeData.AITESAKI_CD = NCK(readerSiwake.Item("AITESAKI_CD").ToString(), "0")
        objSiwakeData.AITESAKI_NAME = NCK(readerSiwake.Item("AITESAKI_NAME").ToString(), "")

        Return (0)

    End Function


    ''' <summary>
    ''' Sums the debit-side and credit-side amounts for one account and counterparty into ulkarikei
    ''' and ulkasikei. The window ends at the end of accounting month uTuki of year uNen, or at the
    ''' report end swt when swt falls inside that month. With imode 1 it starts at that month's
    ''' start, or at swf when swf falls inside the month, giving a month total; any other imode
    ''' starts at swf, giving a total from the report start. Returns 0, or -1 after showing the
    ''' error.
    ''' </summary>
    Public Function fnAiteZenKei(ByVal MKamokuCD As String, ByVal AitesakiCD As String, _
                                ByVal uNen As Integer, ByVal uTuki As Integer, _
                                ByVal swf As String, ByVal swt As String, _
                                ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, _
                                ByVal imode As Integer) As Integer

        Dim mycn As New OleDbConnection
        Dim mySql As String
        Dim mycom As OleDbCommand
        Dim myread As OleDbDataReader
        Dim lNowKaiStr As String
        Dim lNowSyuuStr As String

        Dim pLK_Suji1 As Decimal
        Dim pLK_Suji2 As Decimal

        Dim lTuki As Integer
        Dim lNen1 As Integer
        Dim lNen2 As Integer

        Dim lngCalcKai As Integer

        ' Uses its own connection to the database file in the application folder, separate from
        ' the caller's transaction connection.
        mycn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        pLK_Suji1 = 0
        pLK_Suji2 = 0


        ' Month start as yyyyMMdd: the given year and month plus the day of the fiscal start.
        ' Example: uNen 2023, uTuki 5 and Kisyunbi 401 (formatted "0401") give "20230501".
        lNowKaiStr = Format(uNen, "0000") & Format(uTuki, "00") & Strings.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)

        '月末年月日
        lNowSyuuStr = fnApp_TukiLastDate(uNen, uTuki)


        '①開始年月日のチェック
        lNen1 = Strings.Left(swf, 4)
        ' swf is yyyyMMdd; lNen2 takes the day part. The three pieces give the accounting month
        ' the report start belongs to.
        lTuki = CInt(Mid(swf, 5, 2))
        lNen2 = Strings.Right(swf, 2)
        '計算期間の月を求める
        lngCalcKai = fnApp_KaikeiTuki(lNen1, lTuki, lNen2)

        ' If the report start lies in the month being totalled and after its first day, the window
        ' begins there instead: swf "20230515" replaces "20230501".
        If uTuki = lngCalcKai Then
            If CLng(swf) > CLng(lNowKaiStr) Then
                lNowKaiStr = swf
            End If
        End If


        '②終了年月日のチェック
        lNen1 = Strings.Left(swt, 4)
        ' Same split for the report end. If it lies in month uTuki before the month end, the
        ' window stops at swt, so an end of "20230520" leaves out entries after the 20th.
        lTuki = Mid(swt, 5, 2)
        lNen2 = Strings.Right(swt, 2)
        '計算期間の月を求める
        lngCalcKai = fnApp_KaikeiTuki(lNen1, lTuki, lNen2)

        If uTuki = lngCalcKai Then
            If CLng(swt) < CLng(lNowSyuuStr) Then
                lNowSyuuStr = swt
            End If
        End If


        mySql = ""
        mySql = mySql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ' imode 1 gives the month window. Any other value starts at the report start swf, so the
        ' sum runs from swf to this month's end.
        If imode = 1 Then
            mySql = mySql & " Where DENPYO_DATE >= " & lNowKaiStr
        Else
            mySql = mySql & " Where DENPYO_DATE >= " & swf
        End If
        ' Dates are compared as yyyyMMdd numbers, and both bounds are inclusive.
        mySql = mySql & " And DENPYO_DATE <= " & lNowSyuuStr
        ' This first sum takes entries with the account on the debit side; the second query below
        ' takes the credit side with the same bounds.
        mySql = mySql & " And KARI_MKAMOKU_CD = " & MKamokuCD
        mySql = mySql & " And KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And AITESAKI_CD = " & AitesakiCD

        Try

            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)
            myread = mycom.ExecuteReader()

            ' SUM over no matching rows still returns one row with a null KINGAKU, which is passed
            ' to NCK with a "0" default.
            If Not myread.Read() Then
                pLK_Suji1 = 0
            Else
                pLK_Suji1 = NCK(myread("KINGAKU").ToString(), "0")
            End If

            If mycn.State = ConnectionState.Open Then mycn.Close()


            mySql = ""
            mySql = mySql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
            If imode = 1 Then
                mySql = mySql & " Where DENPYO_DATE >= " & lNowKaiStr
            Else
                mySql = mySql & " Where DENPYO_DATE >= " & swf
            End If

            mySql = mySql & " And DENPYO_DATE <= " & lNowSyuuStr
            mySql = mySql & " And KASI_MKAMOKU_CD = " & MKamokuCD
            mySql = mySql & " And KAIINN_NO = " & objKaiinn.KaiinnNo
            mySql = mySql & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
            mySql = mySql & " And AITESAKI_CD = " & AitesakiCD

            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)
            myread = mycom.ExecuteReader()

            If Not myread.Read() Then
                pLK_Suji2 = 0
            Else
                pLK_Suji2 = NCK(myread("KINGAKU").ToString(), "0")
            End If

            If mycn.State = ConnectionState.Open Then mycn.Close()


        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If mycn.State = ConnectionState.Open Then mycn.Close()
            Return (-1)

        End Try

        ulkarikei = pLK_Suji1
        ulkasikei = pLK_Suji2


        Return (0)

    End Function


    ''' <summary>
    ''' Works out the balance an account holds with one counterparty just before date udate. It
    ''' starts from the counterparty's opening balance KAMOKU_KISYUZAN in MST_AITESAKI, then adds or
    ''' subtracts the debit-side and credit-side sums of entries dated strictly before udate.
    ''' Returns 0 with the balance in ulzangaku and the two sums in ulkarikei and ulkasikei. Returns
    ''' 1 when there is no MST_AITESAKI row for this account and counterparty, and -1 when
    ''' fnApp_GetKamokuInfo fails or a query throws.
    ''' </summary>
    Public Function fnAiteZenZan(ByVal MKamokuCD As String, ByVal AitesakiCD As String, _
                ByVal udate As String, _
                ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, _
                ByRef ulzangaku As Decimal) As Integer

        Dim mycn As New OleDbConnection
        Dim mySql As String
        Dim mycom As OleDbCommand
        Dim myread As OleDbDataReader
        Dim ret As Integer




        Dim mKisyu As Decimal
        Dim lTou As Decimal
        Dim lKasi As Decimal

        mycn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        mKisyu = 0
        lTou = 0
        lKasi = 0


        ''科目情報の取得をする
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MKamokuCD)

        ' fnApp_GetKamokuInfo runs for MKamokuCD before the ZanKubun test at the end reads
        ' objKamoku; a non-zero result stops here.
        If ret <> 0 Then
            Return (-1)
        End If

        mySql = ""
        mySql = mySql & "Select "
        mySql = mySql & "KAIINN_NO,"
        mySql = mySql & "KAIINN_SNO,"
        mySql = mySql & "KAMOKU_CD,"
        mySql = mySql & "AITESAKI_CD,"
        mySql = mySql & "AITESAKI_NAME,"
        mySql = mySql & "KUBUN,"
        mySql = mySql & "KAMOKU_KISYUZAN"
        mySql = mySql & " From MST_AITESAKI "
        mySql = mySql & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And AITESAKI_CD = " & AitesakiCD
        mySql = mySql & " And KAMOKU_CD = " & MKamokuCD

        Try

            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)

            myread = mycom.ExecuteReader()

            ' With no master row there is no opening balance. Returning 1 makes fnReportDataInsert
            ' abort the whole report rather than assume zero.
            If Not myread.Read() Then
                If mycn.State = ConnectionState.Open Then mycn.Close()
                Return (1)
            End If

            mKisyu = NCK(myread("KAMOKU_KISYUZAN").ToString(), "0")

            If mycn.State = ConnectionState.Open Then mycn.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If mycn.State = ConnectionState.Open Then mycn.Close()
            Return (-1)

        End Try


        mySql = ""
        mySql = mySql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ' Strictly before udate: entries on the report start date are counted by the detail rows,
        ' not in this opening figure.
        mySql = mySql & " Where DENPYO_DATE < " & udate
        mySql = mySql & " And KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And KARI_MKAMOKU_CD = " & MKamokuCD
        mySql = mySql & " And AITESAKI_CD = " & AitesakiCD

        Try

            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)
            myread = mycom.ExecuteReader()

            If Not myread.Read() Then
                lTou = 0
            Else
                lTou = NCK(myread("KINGAKU").ToString(), "0")
            End If

            If mycn.State = ConnectionState.Open Then mycn.Close()


        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If mycn.State = ConnectionState.Open Then mycn.Close()
            Return (-1)

        End Try


        mySql = ""
        mySql = mySql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        mySql = mySql & " Where DENPYO_DATE < " & udate
        mySql = mySql & " And KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And KASI_MKAMOKU_CD = " & MKamokuCD
        mySql = mySql & " And AITESAKI_CD = " & AitesakiCD

        Try

            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)
            myread = mycom.ExecuteReader()

            If Not myread.Read() Then
                lKasi = 0
            Else
                lKasi = NCK(myread("KINGAKU").ToString(), "0")
            End If

            If mycn.State = ConnectionState.Open Then mycn.Close()


        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If mycn.State = ConnectionState.Open Then mycn.Close()
            Return (-1)

        End Try


        ' Example with opening 5000, earlier debits 2000 and credits 1500: ZanKubun 0 gives 5500
        ' and any other value gives 4500, the same direction fnIns06 applies per row.
        If objKamoku.ZanKubun = 0 Then
            ulzangaku = mKisyu + lTou - lKasi
        Else
            ulzangaku = mKisyu - lTou + lKasi
        End If


        ulkarikei = lTou
        ulkasikei = lKasi

        Return (0)

    End Function

    '-----------------------------------------------------------------------------------------------
    '   機能:   データセットを行う処理
    '   引数:   cn              ：コネクションオブジェクト
    '           reader          ：リーダー
    '           MKamokuCD       ：勘定科目
    '           AitesakiCD      ：相手先コード
    '           swf             ：開始日付
    '           swt             ：終了日付
    '   戻値:   0               :正常終了
    '          -1               :エラー
    '-----------------------------------------------------------------------------------------------
    Public Function fnDataSelect(ByVal cn As OleDbConnection, ByRef reader As OleDbDataReader, _
                         ByVal MKamokuCD As String, ByVal AitesakiCD As String, _
                         ByVal swf As String, ByVal swt As String) As Integer

        Dim mySql As String
        Dim mycom As OleDbCommand
        Dim KamokuCD As String

        KamokuCD = Strings.Right(MKamokuCD, 2)


        mySql = ""
        mySql = mySql & "Select "
        mySql = mySql & "A.KAIINN_NO,"
        mySql = mySql & "A.KAIINN_SNO,"
        mySql = mySql & "A.DENPYO_NEN,"
        mySql = mySql & "A.DENPYO_TUKI,"
        mySql = mySql & "A.DENPYO_HI,"
        mySql = mySql & "A.DENPYO_DATE,"
        mySql = mySql & "A.DENPYO_SYL,"
        mySql = mySql & "A.KARI_MKAMOKU_CD,"
        mySql = mySql & "A.KARI_KAMOKU_CD,"
        mySql = mySql & "A.KARI_HOJYO_CD,"
        mySql = mySql & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        mySql = mySql & "A.KASI_MKAMOKU_CD,"
        mySql = mySql & "A.KASI_KAMOKU_CD,"
        mySql = mySql & "A.KASI_HOJYO_CD,"
        mySql = mySql & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        mySql = mySql & "E.KAMOKU_CD,"
        mySql = mySql & "E.HOJYO_CD,"
        mySql = mySql & "E.MKAMOKU_CD,"
        mySql = mySql & "E.KAMOKU_NAME AS KAMOKU_NAMEC,"
        mySql = mySql & "A.DENPYO_KINGAKU,"
        mySql = mySql & "A.DENPYO_TEKIYOU,"
        mySql = mySql & "A.AITESAKI_CD,"
        mySql = mySql & "D.AITESAKI_NAME"

        ' The join is written in the WHERE clause. A is the journal; B and C look up the debit and
        ' credit account names; D is this counterparty's master row for the account; E is the
        ' report account. The OR condition keeps entries with the account on either side.
        mySql = mySql & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_AITESAKI D,MST_KAMOKU E"
        mySql = mySql & " Where B.KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And B.KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " AND C.KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And C.KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " AND D.KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And D.KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And D.KAMOKU_CD=" & MKamokuCD
        mySql = mySql & " And D.AITESAKI_CD=" & AitesakiCD

        mySql = mySql & " AND E.KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And E.KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And E.MKAMOKU_CD = " & MKamokuCD
        mySql = mySql & " And (A.KARI_MKAMOKU_CD = E.MKAMOKU_CD OR A.KASI_MKAMOKU_CD = E.MKAMOKU_CD)"

        mySql = mySql & " And A.KAIINN_NO =" & objKaiinn.KaiinnNo
        mySql = mySql & " And A.KAIINN_SNO = " & objKaiinn.KaiinnSno
        mySql = mySql & " And A.DENPYO_DATE >= " & swf
        mySql = mySql & " And A.DENPYO_DATE <= " & swt
        mySql = mySql & " And A.AITESAKI_CD=" & AitesakiCD

        mySql = mySql & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        mySql = mySql & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"
        mySql = mySql & " And A.AITESAKI_CD = D.AITESAKI_CD"

        ' Ordered by date, then DENPYO_SYL. fnReportDataInsert depends on this to meet each
        ' accounting month's entries together and to number REP_06 rows in date order.
        mySql = mySql & " Order By A.AITESAKI_CD,A.DENPYO_DATE,A.DENPYO_SYL"

        Try
            mycom = New OleDbCommand(mySql, cn)
            ' The reader stays open on cn and goes back to the caller, which reads it while the
            ' connection is still open.
            reader = mycom.ExecuteReader()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return (-1)
        End Try
        Return (0)
    End Function

    ''' <summary>
    ''' Fills REP_06 through cn and tran from the branch number, date range and mode on the form. It
    ''' resolves the account group, then, for each account and each of its counterparties, reads the
    ''' journal rows in order. It writes detail rows, a month total and a cumulative total at each
    ''' change of accounting month, and a final pair after the last row. Reads use mycn and the
    ''' helpers' connections; only inserts use the transaction. Returns 0, or -1 on the first
    ''' failure, leaving rollback to fnReportControl.
    ''' </summary>
    Public Function fnReportDataInsert(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction) As Integer

        Dim ret As Integer
        Dim mycn As OleDbConnection
        Dim objSiwakeData As clsSiwakeData
        Dim objSiwakeDataZen As clsSiwakeData
        Dim Rdatsiwake As OleDbDataReader
        Dim MKamokuCD As String
        Dim KamokuName As String

        Dim ctkamk As Integer
        Dim bdate As String
        Dim bTuki As Integer
        Dim bHi As Integer
        Dim loopTuki As Integer
        Dim lryNen As Integer
        Dim lkeisanki As Integer
        Dim lKamokuName As String
        Dim posKai As Long

        Dim stDate As Date
        Dim ledate As String

        Dim lkarikei As Decimal
        Dim lkasikei As Decimal

        Dim lkarikei1 As Decimal
        Dim lkasikei1 As Decimal

        Dim ulzangaku As Decimal

        Dim mKisyu As Decimal
        Dim mZandaka As Decimal
        Dim mAitectl As Integer

        Dim lTuki As Integer
        Dim lThi As Integer
        Dim lNen1 As Integer
        Dim lryNen1 As Integer
        Dim lryTuki1 As Integer

        Dim autu As DataTable
        Dim aitetbl As DataTable
        Dim acdbk As String
        Dim dts As Integer

        Dim gengou As JapaneseCalendar
        Dim lngkawa As Integer

        Dim lRyakuNengou() As String

        ' Era names indexed by JapaneseCalendar.GetEra minus one, so era 5 maps to "令和"; the
        ' trailing placeholders fill the higher indexes.
        lRyakuNengou = New String() {"明治", "大正", "昭和", "平成", "令和", "＊＊", "＊＊"}

        gengou = New JapaneseCalendar



        autu = New DataTable
        objSiwakeDataZen = New clsSiwakeData
        mycn = New OleDbConnection

        mycn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        autu = Nothing
        aitetbl = Nothing
        Rdatsiwake = Nothing
        objSiwakeDataZen = Nothing
        objSiwakeData = Nothing

        '会員枝番のチェック
        ctkamk = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)
        ' Checks the branch number in txtSNo for the current member; a non-zero result stops
        ' before anything is written.
        If ctkamk <> 0 Then
            MessageBox.Show("指定した枝番はありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.Focus()
            Return (-1)
        End If


        'レポート出力開始月日
        bdate = Trim(Me.txtKaisiTukihi.Text)
        ' Turns "MM/dd" into yyyyMMdd, taking the year from fnApp_ConvNen for that month/day in
        ' fiscal year spubYear: "04/15" with year 2023 gives "20230415".
        lryNen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, bdate)
        bdate = Format(lryNen, "0000") & Strings.Left(txtKaisiTukihi.Text, 2) & Strings.Right(txtKaisiTukihi.Text, 2)

        'レポート出力終了月日
        ledate = Trim(txtSyuuryouTukihi.Text)
        ' Same conversion for the end date; mAitectl only holds the year here.
        mAitectl = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, ledate)
        ledate = Format(mAitectl, "0000") & Strings.Left(txtSyuuryouTukihi.Text, 2) & Strings.Right(txtSyuuryouTukihi.Text, 2)

        ' Kisyunbi is a month-day number: 401 formats to "0401", giving month 4 and day 1.
        bTuki = CInt(Strings.Left(Format(objKaiinn.Kisyunbi, "0000"), 2))
        bHi = CInt(Strings.Right(Format(objKaiinn.Kisyunbi, "0000"), 2))

        stDate = New Date(spubYear, bTuki, bHi)

        lkeisanki = gengou.GetEra(stDate)
        ' Era label of the fiscal start: for 2023-04-01, GetEra gives 5 and GetYear gives 5, so
        ' the label is "令和05年". fnIns06 and fnInsKei06 later split it into era name and era year.
        lKamokuName = lRyakuNengou(lkeisanki - 1) & gengou.GetYear(stDate).ToString("00") & "年"

        'ここからがレポートデータの作成の処理

        '科目が指定されていればその科目で出力をするための処理
        If cmdstr = "0" Then
            ' autu then supplies the accounts, read by MKAMOKU_CD and KAMOKU_NAME. Receivables
            ' pass "1600" and payables "3400". Mode 2 takes the first two characters of the combo
            ' text plus "00", so "1300(name)" gives "1300".
            ctkamk = fnApp_Hojyoselect("1600", autu)
        ElseIf cmdstr = "1" Then
            ctkamk = fnApp_Hojyoselect("3400", autu)
        ElseIf cmdstr = "2" Then
            ctkamk = fnApp_Hojyoselect(Strings.Left(Me.cmbKamoku.Text, 2) & "00", autu)
        End If


        If ctkamk <> 0 Then
            Return (-1)
        End If

        'REP_06に書き込みレコードをセットする
        posKai = 1
        ' posKai numbers every REP_06 row from 1 across all accounts and counterparties. The
        ' Finally closes mycn on every exit, the early Returns included.
        Try
        For loopTuki = 0 To autu.Rows.Count - 1

            MKamokuCD = NCK(autu.Rows(loopTuki).Item("MKAMOKU_CD").ToString(), "")
            KamokuName = NCK(autu.Rows(loopTuki).Item("KAMOKU_NAME").ToString(), "")


            ' aitetbl lists the counterparties for this account; its AITESAKI_CD values drive the
            ' inner loop.
            ret = fnApp_CreateAiteTable(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MKamokuCD, aitetbl)
            If ret = -1 Then
                Return (-1)
            End If

            For dts = 0 To aitetbl.Rows.Count - 1
                acdbk = aitetbl.Rows(dts).Item("AITESAKI_CD").ToString()

                ' Closing and reopening mycn gives each counterparty's fnDataSelect reader a
                ' freshly opened connection.
                If mycn.State = ConnectionState.Open Then mycn.Close()
                mycn.Open()

                ret = fnDataSelect(mycn, Rdatsiwake, MKamokuCD, acdbk, bdate, ledate)
                If ret = -1 Then
                    If mycn.State = ConnectionState.Open Then mycn.Close()
                    Return (-1)
                End If

                ' Opening balance for this counterparty as of the report start bdate; any non-zero
                ' result aborts the whole report.
                ret = fnAiteZenZan(MKamokuCD, acdbk, bdate, lkarikei, lkasikei, ulzangaku)
                If ret <> 0 Then
                    Return (-1)
                End If


                ' Only counterparties with at least one journal row in the range get any rows. The
                ' first row sets the current accounting month and is buffered rather than written.
                If Rdatsiwake.Read() Then

                    lryNen1 = Rdatsiwake("DENPYO_NEN").ToString()
                    lTuki = Rdatsiwake("DENPYO_TUKI").ToString()
                    lThi = Rdatsiwake("DENPYO_HI").ToString()

                    ' lNen1 and lryTuki1 are the accounting year and month of the buffered row;
                    ' they become the arguments for fnAiteZenKei's totals.
                    lNen1 = fnApp_KaikeiNen(lryNen1, lTuki, lThi)

                    lryTuki1 = fnApp_KaikeiTuki(lryNen1, lTuki, lThi)

                    ' mKisyu goes to fnIns06's ByRef zandaka and moves with each detail row, while
                    ' mZandaka stays at the opening balance and is written as KURIKOSI on every
                    ' row. Example: opening 1000, then inflows 200 and 50 with ZanKubun 0, gives
                    ' ZANDAKA 1200 and 1250, each with KURIKOSI 1000.
                    mZandaka = ulzangaku
                    mKisyu = ulzangaku


                    ret = fnSetSiwakeData(Rdatsiwake, objSiwakeDataZen)

                    ' Each turn writes the previously buffered row, so totals can be placed
                    ' directly after the last detail row of a month.
                    While Rdatsiwake.Read()

                        lryNen1 = Rdatsiwake("DENPYO_NEN").ToString()
                        lTuki = Rdatsiwake("DENPYO_TUKI").ToString()
                        lThi = Rdatsiwake("DENPYO_HI").ToString()

                        lngkawa = fnApp_KaikeiTuki(lryNen1, lTuki, lThi)   '表示月計算

                        ' A change is acted on only when the current month is non-zero; with
                        ' lryTuki1 0, every row goes to the Else branch and totals come only after
                        ' the last row. Example: a buffered row in month 4 and a current row in
                        ' month 5 write the month-4 row, the month-4 total and the cumulative
                        ' total, then switch to month 5.
                        If (lryTuki1 <> 0 And lryTuki1 <> lngkawa) Then


                            'REPへ前の仕訳データを出力
                            ret = fnIns06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, mKisyu, mZandaka)
                            If ret <> 0 Then
                                Return (-1)
                            End If
                            posKai = posKai + 1

                            '月計の出力
                            '月計の計算（前日までで）
                            ret = fnAiteZenKei(MKamokuCD, acdbk, lNen1, lryTuki1, bdate, ledate, lkarikei1, lkasikei1, 1)
                            If ret <> 0 Then
                                Return (-1)

                            End If

                            ' The month-total row reuses the buffered row for its date and
                            ' counterparty fields and uses mKisyu, the balance after the month's
                            ' last entry. imode 1 limits fnAiteZenKei to that month.
                            ret = fnInsKei06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, lryTuki1, lkarikei1, lkasikei1, mKisyu, mZandaka, 2)
                            If ret <> 0 Then
                                Return (-1)

                            End If
                            posKai = posKai + 1

                            '●●累計の出力
                            '●●累計の計算（前日までで）

                            ret = fnAiteZenKei(MKamokuCD, acdbk, lNen1, lryTuki1, bdate, ledate, lkarikei1, lkasikei1, 0)
                            If ret <> 0 Then
                                Return (-1)

                            End If

                            ' Cumulative row: imode 0 makes fnAiteZenKei sum from the report start
                            ' to this month's end.
                            ret = fnInsKei06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, lryTuki1, lkarikei1, lkasikei1, mKisyu, mZandaka, 3)
                            If ret <> 0 Then
                                Return (-1)

                            End If
                            posKai = posKai + 1

                            ' Move to the new row's month; lNen1 is taken from the new row too, so
                            ' the next totals use its year.
                            lNen1 = fnApp_KaikeiNen(lryNen1, lTuki, lThi)
                            lryTuki1 = lngkawa


                        Else


                            ret = fnIns06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, mKisyu, mZandaka)
                            If ret <> 0 Then

                                Return (-1)

                            End If
                            posKai = posKai + 1

                        End If

                        ' Buffer the row just read; it is written on the next turn or after the
                        ' loop.
                        ret = fnSetSiwakeData(Rdatsiwake, objSiwakeDataZen)

                    End While

                    ' After the last row, write the buffered row and the final month and
                    ' cumulative totals, which the loop never writes for the last month.
                    ret = fnIns06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, mKisyu, mZandaka)
                    If ret <> 0 Then
                        Return (-1)
                    End If
                    posKai = posKai + 1

                    '月計の出力
                    '月計の計算（前日までで）
                    ret = fnAiteZenKei(MKamokuCD, acdbk, lNen1, lryTuki1, bdate, ledate, lkarikei1, lkasikei1, 1)

                    If ret <> 0 Then
                        Return (-1)

                    End If

                    ret = fnInsKei06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, lryTuki1, lkarikei1, lkasikei1, mKisyu, mZandaka, 2)
                    If ret <> 0 Then
                        Return (-1)

                    End If
                    posKai = posKai + 1

                    '●●累計の出力
                    '●●累計の計算（前日までで）

                    ret = fnAiteZenKei(MKamokuCD, acdbk, lNen1, lryTuki1, bdate, ledate, lkarikei1, lkasikei1, 0)
                    If ret <> 0 Then
                        Return (-1)

                    End If

                    ret = fnInsKei06(cn, tran, posKai, objSiwakeDataZen, lKamokuName, MKamokuCD, KamokuName, lryTuki1, lkarikei1, lkasikei1, mKisyu, mZandaka, 3)
                    If ret <> 0 Then
                        Return (-1)

                    End If
                    posKai = posKai + 1

                End If
            Next


        Next
        Finally
            If mycn.State = ConnectionState.Open Then mycn.Close()
        End Try

        Return (0)

    End Function

    ''' <summary>
    ''' Empties REP_06 on its own connection, outside any transaction. A later insert failure that
    ''' is rolled back therefore leaves the table empty rather than holding the previous report's
    ''' rows. Returns 0, or -1 after showing the error.
    ''' </summary>
    Public Function fnReportDataDelete() As Integer

        Dim mycn As New OleDbConnection
        Dim mySql As String
        Dim mycom As New OleDbCommand

        mySql = ""
        mySql = mySql & "Delete From REP_06"

        Try

            mycn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)
            mycom.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If mycn.State = ConnectionState.Open Then mycn.Close()
            Return (-1)
        End Try

        If mycn.State = ConnectionState.Open Then mycn.Close()

        Return (0)

    End Function

    ''' <summary>
    ''' Rebuilds REP_06 and outputs the report. It deletes old rows, inserts new ones in one
    ''' transaction and commits; then Idx 0 prints straight away and any other value opens the
    ''' preview dialog. A failing step has already shown its message, so the sub simply returns.
    ''' </summary>
    Public Sub fnReportControl(ByVal Idx As Integer)
        Dim ret As Integer
        Dim RepForm As New Rep_06
        Dim mytran As OleDbTransaction
        Dim mycn As New OleDbConnection

        ret = fnReportDataDelete()
        If ret <> 0 Then
            Exit Sub
        End If

        mycn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        mycn.Open()
        ' Every insert made by fnReportDataInsert goes through this transaction, so a failure part
        ' way through leaves no partial set of report rows.
        mytran = mycn.BeginTransaction()

        ret = fnReportDataInsert(mycn, mytran)
        If ret <> 0 Then
            ' fnIns06 may already have rolled back; a finished transaction has no Connection, so
            ' this avoids a second rollback.
            If mytran.Connection IsNot Nothing Then mytran.Rollback()
            If mycn.State = ConnectionState.Open Then
                mycn.Close()
                Exit Sub
            End If
            Exit Sub
        End If

        mytran.Commit()

        If mycn.State = ConnectionState.Open Then mycn.Close()

        ' Output comes only after the commit. Idx 0 runs the report and calls Print with all three
        ' flags False; otherwise the document is shown in frmPreview's viewer as a modal dialog.
        If Idx = 0 Then
            RepForm.Run(False)
            RepForm.Document.Print(False, False, False)
        Else
            RepForm.Run()
            frmPreview.ARViewer1.Document = RepForm.Document
            frmPreview.Refresh()
            frmPreview.ShowDialog()
        End If

        RepForm.Dispose()
        RepForm = Nothing


    End Sub

    ''' <summary>
    ''' With KeyPreview set in Load, Enter anywhere on the form moves focus to the next control in
    ''' tab order, wrapping round.
    ''' </summary>
    Private Sub frmJI00_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Swallows the carriage-return character that still arrives after the KeyDown above, so
    ''' controls do not also act on Enter.
    ''' </summary>
    Private Sub frmJI00_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
        End If
    End Sub

    Private Sub frmJI00_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strCmd() As String
        Dim myProcess() As System.Diagnostics.Process
        Dim lKamoku As String
        Dim lstrNen As String
        Dim ret As Integer


        'コマンド引数を分解
        strCmd = System.Environment.GetCommandLineArgs

        ' Single-instance check by process name: a second copy shows a message and ends at once.
        myProcess = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)
        If myProcess.Length > 1 Then
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' strCmd(0) is the program path, so the mode is the first argument after it.
        cmdstr = strCmd(1)

        ' The mode sets the title (receivables, payables or bank ledger) and shows the account
        ' combo only in mode 2, the only mode that reads it.
        If cmdstr = "0" Then
            Me.Text = "青色会計ソフトVer5.0<売掛帳>"
            Me.lblKamoku.Visible = False
            Me.cmbKamoku.Visible = False
        ElseIf cmdstr = "1" Then
            Me.Text = "青色会計ソフトVer5.0<買掛帳>"
            Me.lblKamoku.Visible = False
            Me.cmbKamoku.Visible = False
        ElseIf cmdstr = "2" Then
            Me.Text = "青色会計ソフトVer5.0<銀行勘定帳>"
            Me.lblKamoku.Visible = True
            Me.cmbKamoku.Visible = True
        End If

        Me.KeyPreview = True
        ' objKaiinn and objKamoku are created here and read by the report methods and the fnApp_
        ' helpers they call.
        objKaiinn = New clsKaiinn
        objKamoku = New clsKamoku

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ret = fnApp_GetKaiinnInfo("", "")

        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' 1 means there is no member data: warn and end. Any other non-zero result ends without a
        ' message.
        If ret = 1 Then
            Beep()
            lKamoku = "会員情報がありません。"
            MessageBox.Show(lKamoku, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf ret <> 0 Then
            End
        End If
        lblSyougou.Text = ""
        ' Index 0 is the current fiscal year; SelectedIndexChanged and the next line both set
        ' spubYear from objKaiinn.Nen.
        Me.cmbTaisyouNen.SelectedIndex = 0

        spubYear = objKaiinn.Nen

        ''年度のセット
        Me.txtKaisiTukihi.Text = Strings.Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & "/" & Strings.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        ' The default range is the whole fiscal year. The start box gets the fiscal start day
        ' (Kisyunbi 401 gives "04/01"), and the end box takes month and day from the yyyyMMdd
        ' string from fnApp_KaikeiLastDate, so "20240331" gives "03/31".
        lstrNen = fnApp_KaikeiLastDate(spubYear)
        Me.txtSyuuryouTukihi.Text = Mid(lstrNen, 5, 2) & "/" & Strings.Right(lstrNen, 2)


        Me.cmbKamoku.AutoCompleteMode = AutoCompleteMode.Suggest
        Me.cmbKamoku.AutoCompleteSource = AutoCompleteSource.ListItems

        ' The branch number defaults to 1 and gets focus with its text selected.
        Me.txtSNo.Text = "1"
        Me.ActiveControl = Me.txtSNo
        txtSNo.SelectAll()


    End Sub

    Private Sub txtKaisiTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.Enter
        txtKaisiTukihi.SelectAll()
    End Sub

    Private Sub txtKaisiTukihi_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKaisiTukihi.KeyPress
        fnAppChkTextBox(Me.txtKaisiTukihi, e, 5, 1)
    End Sub

    Private Sub txtKaisiTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtKaisiTukihi.MouseDown
        txtKaisiTukihi.SelectAll()
    End Sub

    Private Sub txtKaisiTukihi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKaisiTukihi.TextChanged

    End Sub

    Private Sub txtSyuuryouTukihi_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.Enter
        txtSyuuryouTukihi.SelectAll()
    End Sub

    Private Sub txtSyuuryouTukihi_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSyuuryouTukihi.KeyPress
        fnAppChkTextBox(Me.txtSyuuryouTukihi, e, 5, 1)
    End Sub

    Private Sub txtSyuuryouTukihi_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSyuuryouTukihi.MouseDown
        txtSyuuryouTukihi.SelectAll()
    End Sub

    Private Sub txtSyuuryouTukihi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSyuuryouTukihi.TextChanged

    End Sub

    Private Sub txtSNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSNo.Enter
        txtSNo.SelectAll()
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        fnAppChkTextBox(Me.txtSNo, e, 1, 0)
    End Sub

    Private Sub txtSNo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        txtSNo.SelectAll()
    End Sub

    Private Sub txtSNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSNo.TextChanged

    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

    Private Sub txtSNo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSNo.Validating
        Dim ret As Integer
        Dim mycom As OleDbCommand
        Dim mySql As String
        Dim myread As OleDbDataReader
        Dim mycn As New OleDbConnection

        ' Normalises the branch number (CInt then Format "0" turns "01" into "1"). Shows the trade
        ' name when fnApp_GetKaiinnInfo finds the branch, and leaves the label blank otherwise.
        If Trim(Me.txtSNo.Text) <> "" Then
            Me.txtSNo.Text = Format(CInt(Me.txtSNo.Text), "0")
            ret = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)
            If ret = 0 Then

                Me.lblSyougou.Text = objKaiinn.Syougou
            Else
                Me.lblSyougou.Text = ""
            End If
        Else
            Me.lblSyougou.Text = ""
        End If
        '科目コードセット
        If txtSNo.Text = "" Then
            Exit Sub
        End If

        ' Only bank-ledger mode needs the account list, so the other modes stop after the
        ' trade-name lookup.
        If cmdstr <> "2" Then
            Exit Sub
        End If

        mycn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        mySql = ""
        mySql = mySql & "Select "
        mySql = mySql & "KAIINN_NO,"
        mySql = mySql & "KAIINN_SNO,"
        mySql = mySql & "MKAMOKU_CD,"
        mySql = mySql & "KAMOKU_CD,"          '科目コード
        mySql = mySql & "HOJYO_CD,"           '補助コード
        mySql = mySql & "KAMOKU_NAME,"
        mySql = mySql & "KAMOKU_ZAN,"
        mySql = mySql & "KAMOKU_HOJYO,"
        mySql = mySql & "KAMOKU_KISYUZAN,"
        mySql = mySql & "KAMOKU_INPGNO,"
        mySql = mySql & "KAMOKU_TAIGNO,"
        mySql = mySql & "KAMOKU_SONGNO,"
        mySql = mySql & "KAMOKU_SYUGNO,"
        mySql = mySql & "KAMOKU_INPNAME,"
        mySql = mySql & "KAMOKU_TAINAME,"
        mySql = mySql & "KAMOKU_SONNAME,"
        mySql = mySql & "KAMOKU_SYUNAME,"
        mySql = mySql & "KAMOKU_YOBI1,"
        mySql = mySql & "KAMOKU_YOBI2,"
        mySql = mySql & "KAMOKU_YOBI3,"
        mySql = mySql & "KAMOKU_YOBI4,"
        mySql = mySql & "KAMOKU_YOBI5,"
        mySql = mySql & "KAMOKU_ZEIKUBUN"
        mySql = mySql & " From MST_KAMOKU "
        mySql = mySql & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        mySql = mySql & " And KAIINN_SNO = " & txtSNo.Text
        ' Candidate accounts are rows with HOJYO_CD 0, KAMOKU_YOBI5 0 and KAMOKU_CD 12, 13 or 14
        ' for the branch just entered, ordered by MKAMOKU_CD.
        mySql = mySql & " And KAMOKU_YOBI5 = 0"     '明細科目のみ
        mySql = mySql & " And HOJYO_CD = 0"
        mySql = mySql & " And (KAMOKU_CD=12 or KAMOKU_CD=13 or KAMOKU_CD=14)"
        mySql = mySql & " order by MKAMOKU_CD"

        Try
            mycn.Open()
            mycom = New OleDbCommand(mySql, mycn)
            myread = mycom.ExecuteReader()

            ' The list is cleared and refilled each time the branch box is validated.
            cmbKamoku.Items.Clear()
            cmbKamoku.BeginUpdate()

            Do While myread.Read

                ' A row is skipped only when its name is blank and either Out is 1, or Out is 0
                ' with a code other than "9800". Named accounts are always added as "code(name)",
                ' and the report later takes the first two characters of that text as the account
                ' group.
                If (objKaiinn.Out = 1 Or (objKaiinn.Out = 0 And myread("MKAMOKU_CD").ToString <> "9800")) _
                    And Trim(NCK(myread("KAMOKU_NAME").ToString(), "")) = "" Then
                Else
                    cmbKamoku.Items.Add(myread("MKAMOKU_CD").ToString & "(" _
                                & NCK(myread("KAMOKU_NAME").ToString(), "") & ")")
                End If

            Loop
            cmbKamoku.EndUpdate()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MessageBox.Show("科目マスタを読み取れません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If mycn.State = ConnectionState.Open Then mycn.Close()
            Exit Sub
        End Try
        If mycn.State = ConnectionState.Open Then mycn.Close()

    End Sub

    Private Sub txtKaisiTukihi_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKaisiTukihi.Validating
        ' Normalises the start box to "MM/dd". Without a slash the digits are padded to four, so
        ' "415" becomes "0415", then "2023/04/15", shown as "04/15"; with a slash, "4/5" becomes
        ' "04/05". Text that does not form a date is left as typed for the button checks to
        ' reject.
        If Trim(Me.txtKaisiTukihi.Text) = "" Then
            Exit Sub
        End If

        Dim mTukihi As String
        Dim FindChar As Integer
        Dim strsw As String
        Dim strNen As String

        ' strNen is the year fnApp_ConvNen gives this month/day in fiscal year spubYear. Adding it
        ' lets IsDate judge days such as 02/29 against the right year.
        strNen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, txtKaisiTukihi.Text)


        FindChar = InStr(1, txtKaisiTukihi.Text, "/")
        If FindChar = 0 Then
            mTukihi = Format(CInt(txtKaisiTukihi.Text), "0000")
            strsw = strNen & "/" & Strings.Left(mTukihi, 2) & "/" & Strings.Right(mTukihi, 2)
        Else
            strsw = strNen & "/" & txtKaisiTukihi.Text
        End If

        ' 取得した伝票日付を表示
        If IsDate(strsw) Then
            ' Characters 6-10 of yyyy/MM/dd are the zero-padded MM/dd.
            txtKaisiTukihi.Text = Mid(Format(CDate(strsw), "yyyy/MM/dd"), 6, 5)
        End If
    End Sub

    Private Sub cmbTaisyouNen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTaisyouNen.Click
    End Sub

    Private Sub cmbTaisyouNen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTaisyouNen.SelectedIndexChanged
        ' Index 0 is the member's current fiscal year and any other index the following year;
        ' later date conversions and the era label use the new spubYear.
        If cmbTaisyouNen.SelectedIndex = 0 Then
            spubYear = objKaiinn.Nen
        Else
            spubYear = CInt(Format(objKaiinn.Nen + 1, "0000"))
        End If
    End Sub

    ''' <summary>
    ''' Preview button. Checks that start, end and branch are filled (and the account in mode 2),
    ''' that both dates are valid MM/dd with a slash, and that the start is not after the end; then
    ''' builds and previews the report.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click

        Dim strKaisi As String
        Dim strSyuuryou As String

        If Trim(Me.txtKaisiTukihi.Text) = "" Then
            MessageBox.Show("開始月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtKaisiTukihi.SelectAll()
            Me.txtKaisiTukihi.Focus()
            Exit Sub
        End If

        If Trim(Me.txtSyuuryouTukihi.Text) = "" Then
            MessageBox.Show("終了月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSyuuryouTukihi.SelectAll()
            Me.txtSyuuryouTukihi.Focus()
            Exit Sub
        End If


        If Trim(Me.txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSNo.SelectAll()
            Me.txtSNo.Focus()

            Exit Sub
        End If

        If cmdstr = "2" And cmbKamoku.Text = "" Then
            MessageBox.Show("科目コードが指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSNo.SelectAll()
            Me.txtSNo.Focus()

            Exit Sub
        End If

        strKaisi = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, txtKaisiTukihi.Text)
        ' Requires the slash form the Validating handler produces, and a real date in the year
        ' fnApp_ConvNen gives.
        If Not (IsDate(strKaisi & "/" & txtKaisiTukihi.Text)) Or InStr(1, txtKaisiTukihi.Text, "/") = 0 Then
            MessageBox.Show("開始月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtKaisiTukihi.SelectAll()
            Me.txtKaisiTukihi.Focus()

            Exit Sub
        End If

        strSyuuryou = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, txtSyuuryouTukihi.Text)
        If Not (IsDate(strSyuuryou & "/" & txtSyuuryouTukihi.Text)) Or InStr(1, txtSyuuryouTukihi.Text, "/") = 0 Then
            MessageBox.Show("終了月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSyuuryouTukihi.SelectAll()
            Me.txtSyuuryouTukihi.Focus()

            Exit Sub
        End If

        ' Compares yyyyMMdd numbers built the same way as in fnReportDataInsert: a start of
        ' 20230415 against an end of 20240331 passes, and the reverse is rejected.
        If CLng(strKaisi & Strings.Left(Me.txtKaisiTukihi.Text, 2) & Strings.Right(Me.txtKaisiTukihi.Text, 2)) > CLng(strSyuuryou & Strings.Left(Me.txtSyuuryouTukihi.Text, 2) & Strings.Right(Me.txtSyuuryouTukihi.Text, 2)) Then
            Beep()
            MessageBox.Show("月日の範囲指定が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtKaisiTukihi.SelectAll()
            Me.txtKaisiTukihi.Focus()
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Argument 1 selects the preview path in fnReportControl.
        fnReportControl(1)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Same normalisation as the start box: "331" becomes "03/31", and text that is not a date is
    ''' left for the button checks.
    ''' </summary>
    Private Sub txtSyuuryouTukihi_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSyuuryouTukihi.Validating
        Dim mTukihi As String
        Dim FindChar As Integer
        Dim strsw As String
        Dim strNen As String

        If Trim(Me.txtSyuuryouTukihi.Text) = "" Then
            Exit Sub
        End If


        strNen = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, txtSyuuryouTukihi.Text)


        FindChar = InStr(1, txtSyuuryouTukihi.Text, "/")
        If FindChar = 0 Then
            mTukihi = Format(CInt(txtSyuuryouTukihi.Text), "0000")

            strsw = strNen & "/" & Strings.Left(mTukihi, 2) & "/" & Strings.Right(mTukihi, 2)
        Else
            strsw = strNen & "/" & txtSyuuryouTukihi.Text
        End If

        ' 取得した伝票日付を表示
        If IsDate(strsw) Then
            txtSyuuryouTukihi.Text = Mid(Format(CDate(strsw), "yyyy/MM/dd"), 6, 5)

        End If
    End Sub

    ''' <summary>
    ''' Print button: runs the same checks as preview, then fnReportControl(0) prints without
    ''' showing the report.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        Dim strKaisi As String
        Dim strSyuuryou As String

        If Trim(Me.txtKaisiTukihi.Text) = "" Then
            MessageBox.Show("開始月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtKaisiTukihi.SelectAll()
            Me.txtKaisiTukihi.Focus()
            Exit Sub
        End If

        If Trim(Me.txtSyuuryouTukihi.Text) = "" Then
            MessageBox.Show("終了月日が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSyuuryouTukihi.SelectAll()
            Me.txtSyuuryouTukihi.Focus()
            Exit Sub
        End If


        If Trim(Me.txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSNo.SelectAll()
            Me.txtSNo.Focus()
            Exit Sub
        End If

        If cmdstr = "2" And cmbKamoku.Text = "" Then
            MessageBox.Show("科目コードが指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSNo.SelectAll()
            Me.txtSNo.Focus()
            Exit Sub
        End If

        strKaisi = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, txtKaisiTukihi.Text)
        If Not (IsDate(strKaisi & "/" & txtKaisiTukihi.Text)) Or InStr(1, txtKaisiTukihi.Text, "/") = 0 Then
            MessageBox.Show("開始月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtKaisiTukihi.SelectAll()
            Me.txtKaisiTukihi.Focus()
            Exit Sub
        End If

        strSyuuryou = fnApp_ConvNen(objKaiinn.Kisyunbi, spubYear, txtSyuuryouTukihi.Text)
        If Not (IsDate(strSyuuryou & "/" & txtSyuuryouTukihi.Text)) Or InStr(1, txtSyuuryouTukihi.Text, "/") = 0 Then
            MessageBox.Show("終了月日の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtSyuuryouTukihi.SelectAll()
            Me.txtSyuuryouTukihi.Focus()
            Exit Sub
        End If

        ' Equal start and end pass this check, giving a report for a single day.
        If CLng(strKaisi & Strings.Left(Me.txtKaisiTukihi.Text, 2) & Strings.Right(Me.txtKaisiTukihi.Text, 2)) > CLng(strSyuuryou & Strings.Left(Me.txtSyuuryouTukihi.Text, 2) & Strings.Right(Me.txtSyuuryouTukihi.Text, 2)) Then
            Beep()
            MessageBox.Show("月日の範囲指定が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtKaisiTukihi.SelectAll()
            Me.txtKaisiTukihi.Focus()

            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        fnReportControl(0)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
End Class

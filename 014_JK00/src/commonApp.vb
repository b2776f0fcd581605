' Reads and totals accounting data from a Jet database for the current company: it loads company
' and account master rows into the shared objKaiinn and objKamoku, fills DataTables with
' sub-accounts, counterparties and tax categories, and sums DAT_SIWAKE journal amounts on the
' debit (KARI) and credit (KASI) sides into balances and period totals. The balance and total
' functions first call fnApp_GetKamokuInfo, which overwrites objKamoku, and then read its
' ZanKubun, Kisyuzan or Yobi1. Because of this, objKaiinn must be filled by fnApp_GetKaiinnInfo
' beforehand, and both objects must already exist. Date bounds are eight-digit yyyymmdd strings
' built from the company's four-digit Kisyunbi (month then day) by fnApp_TukiLastDate,
' fnApp_KaikeiLastDate and fnApp_KaikeiTuki. Each query binds its parameters positionally through
' subApp_SetParams. The Integer database functions return 0 on success and -1 on failure, and the
' lookups that can find nothing return 1 for that case.
Imports System.Data.OleDb
Imports System.Collections.Generic


Module commonApp

    ''' <summary>
    ''' Current company record. fnApp_GetKaiinnInfo writes into this instance instead of creating
    ''' one, so it must be assigned before that call. Other functions read its KaiinnNo, KaiinnSno,
    ''' Div and Out, and its Kisyunbi, which fnApp_GetKaiinnInfo stores as four digits, month then
    ''' day; the date helpers split it with Left and Right.
    ''' </summary>
    Public objKaiinn As clsKaiinn

    ''' <summary>
    ''' Account master row last loaded by fnApp_GetKamokuInfo or fnApp_GetKamokuInfo_Not_Oyakamoku.
    ''' Each successful lookup overwrites every field. The balance functions therefore read
    ''' ZanKubun, Kisyuzan and Yobi1 immediately after their own lookup, before another call can
    ''' replace them.
    ''' </summary>
    Public objKamoku As clsKamoku

    Public Const constTEKIYOU_CODE As Long = 99999

    ''--------------------------------------------------
    ''補助科目の選択
    ''  引数
    ''      mkamokucd     ：科目コード
    ''      tbHojyoKamoku ：補助科目テーブル
    ''--------------------------------------------------
    Public Function fnApp_Hojyoselect(ByVal mkamokucd As String, ByRef tbHojyoKamoku As DataTable) As Integer

        ' Fills tbHojyoKamoku with the current company's MST_KAMOKU rows that have KAMOKU_HOJYO =
        ' 0 and KAMOKU_YOBI5 = 0 and whose KAMOKU_CD equals the first two characters of mkamokucd,
        ' ordered by MKAMOKU_CD. Returns 0 when rows were found and 1 when none matched, handing
        ' back the empty table in that case. On an exception it shows the message and returns -1.
        Dim cnRoumon As New OleDbConnection
        Dim cmRoumon As OleDb.OleDbCommand
        Dim daRoumon As New OleDbDataAdapter
        Dim dsRoumon As New DataSet("補助科目")
        Dim strsql As String
        Dim prm As New List(Of Object)


        ' The database is aoiro5_h.mdb in the application's startup folder, opened through the Jet
        ' 4.0 OLE DB provider. Each database function in this module builds its own connection
        ' from this same string.
        cnRoumon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        ' The caller's table is replaced with a new empty one before the query. On -1 the caller
        ' therefore does not get its old table back.
        tbHojyoKamoku = New DataTable

        strsql = ""
        strsql = strsql & "Select "
        strsql = strsql & "MKAMOKU_CD,"
        strsql = strsql & "KAMOKU_CD,"
        strsql = strsql & "KAMOKU_NAME,"
        strsql = strsql & "KAMOKU_HOJYO,"
        strsql = strsql & "KAMOKU_YOBI4"
        strsql = strsql & " From MST_KAMOKU"
        strsql = strsql & " Where KAIINN_NO = ?"
        ' Each prm.Add follows the clause whose ? it fills. OLE DB placeholders are positional, so
        ' reordering these pairs would bind values to the wrong columns.
        prm.Add(objKaiinn.KaiinnNo)
        strsql = strsql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ' KAMOKU_YOBI5 = 0 is written into the SQL text rather than bound, so it adds no entry to
        ' prm.
        strsql = strsql & " And KAMOKU_YOBI5 = " & 0
        strsql = strsql & " And KAMOKU_CD = ?"
        ' Only the two leading characters are matched, so "1203" and "1200" both select the rows
        ' whose KAMOKU_CD is 12.
        prm.Add(Left(mkamokucd, 2))
        strsql = strsql & " And KAMOKU_HOJYO = 0"
        strsql = strsql & " Order By MKAMOKU_CD"

        Try
            cnRoumon.Open()
            cmRoumon = New OleDb.OleDbCommand(strsql, cnRoumon)
            subApp_SetParams(cmRoumon, prm)

            daRoumon.SelectCommand = cmRoumon
            dsRoumon.Clear()
            daRoumon.Fill(dsRoumon, "補助科目")

            tbHojyoKamoku = dsRoumon.Tables("補助科目")

            ' No matching rows is not treated as an error: the connection is closed and 1 tells
            ' the caller the table is empty.
            If tbHojyoKamoku.Rows.Count = 0 Then
                If cnRoumon.State = ConnectionState.Open Then
                    cnRoumon.Close()
                End If
                Return 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If cnRoumon.State = ConnectionState.Open Then
                cnRoumon.Close()
            End If
            Return -1
        End Try

        If cnRoumon.State = ConnectionState.Open Then
            cnRoumon.Close()
        End If
        Return 0

    End Function

    Public Function fnApp_AiteZenZan(ByVal MKamokuCD As String, ByVal AitesakiCD As String, ByVal udate As String, ByVal kisyubi As String, ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, ByRef ulzangaku As Decimal, ByVal NendoKubun As Integer) As Integer

        ' Computes the balance of one counterparty (AITESAKI_CD) under account MKamokuCD before
        ' udate: its opening amount from MST_AITESAKI, combined with the debit and credit journal
        ' totals according to the account's ZanKubun. The account lookup runs first because it
        ' loads objKamoku, whose Yobi1 and ZanKubun decide the date filter and the sign; a failed
        ' lookup returns -1 before any query runs. The three ByRef outputs are written only after
        ' all three queries succeed, so on -1 they keep whatever the caller passed in.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDb.OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim strSql As String
        Dim kisyuzan As Decimal = 0
        Dim karikei As Decimal = 0
        Dim kasikei As Decimal = 0
        Dim ret As Integer
        Dim prm As New List(Of Object)


        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MKamokuCD)
        If ret <> 0 Then
            Return -1
        End If

        strSql = ""
        strSql = strSql & "Select "
        strSql = strSql & "KAIINN_NO,"
        strSql = strSql & "KAIINN_SNO,"
        strSql = strSql & "KAMOKU_CD,"
        strSql = strSql & "AITESAKI_CD,"
        strSql = strSql & "AITESAKI_NAME,"
        strSql = strSql & "KUBUN,"
        strSql = strSql & "KAMOKU_KISYUZAN"
        strSql = strSql & " From MST_AITESAKI "
        prm.Clear()
        strSql = strSql & " Where KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSql = strSql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        strSql = strSql & " And AITESAKI_CD = ?"
        prm.Add(AitesakiCD)

        ' For companies with Div 1, codes starting with 56 or 35 take their counterparty opening
        ' amounts from rows stored under 55xx. A code ending in 00, such as 5600, matches every
        ' KAMOKU_CD from 5500 to 5599, while 3503 matches 5503 only. The range is written as
        ' literals, so that branch adds no parameter.
        If objKaiinn.Div = 1 And (Left(MKamokuCD, 2) = "56" Or Left(MKamokuCD, 2) = "35") Then
            If Right(MKamokuCD, 2) = "00" Then
                strSql = strSql & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
            Else
                strSql = strSql & " And KAMOKU_CD = ?"
                prm.Add("55" & Right(MKamokuCD, 2))
            End If
        Else
            strSql = strSql & " And KAMOKU_CD = ?"
            prm.Add(MKamokuCD)
        End If

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            ' As in fnApp_ZenZan2, the opening balance is zeroed only when NendoKubun = 1 and Yobi1 = 2,
            ' the case in which the totals below start at kisyubi. If the range lookup matches several
            ' rows, only the first row read gives the opening balance, and the query sets no order.
            If drRoutine.Read() = False Or _
               (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
                kisyuzan = 0
            Else
                kisyuzan = NCK(drRoutine.Item("KAMOKU_KISYUZAN").ToString, "0")
            End If

            cnRoutine.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        strSql = ""
        strSql = strSql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        ' Totals cover journal lines dated strictly before udate. The bounds are bound as strings,
        ' and the helpers in this module build them in eight-digit yyyymmdd form.
        strSql = strSql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        ' This repeats the test that zeroed the opening amount above. Keeping the two in step
        ' pairs a zero opening amount with totals that start at kisyubi, so only lines from
        ' kisyubi up to, but not including, udate are counted.
        If NendoKubun = 1 And _
           objKamoku.Yobi1 = 2 Then
            strSql = strSql & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If
        strSql = strSql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSql = strSql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        ' Debit side: lines whose KARI_MKAMOKU_CD is MKamokuCD itself. The 55xx mapping used for
        ' the opening amount above is not applied to the journal totals.
        strSql = strSql & " And KARI_MKAMOKU_CD = ?"
        prm.Add(MKamokuCD)

        strSql = strSql & " And AITESAKI_CD = ?"
        prm.Add(AitesakiCD)

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            ' SUM returns one row even when no journal line matches, so the False branch is only a
            ' fallback. The no-match case reaches NCK with a null KINGAKU and "0" as its second
            ' argument.
            If drRoutine.Read() = False Then
                karikei = 0
            Else
                karikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            cnRoutine.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        strSql = ""
        strSql = strSql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSql = strSql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        If NendoKubun = 1 And _
           objKamoku.Yobi1 = 2 Then
            strSql = strSql & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If
        strSql = strSql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSql = strSql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        ' Credit side: the same filters as the debit query, applied to KASI_MKAMOKU_CD.
        strSql = strSql & " And KASI_MKAMOKU_CD = ?"
        prm.Add(MKamokuCD)

        strSql = strSql & " And AITESAKI_CD = ?"
        prm.Add(AitesakiCD)

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                kasikei = 0
            Else
                kasikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            cnRoutine.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        ' ZanKubun 0 adds debits and subtracts credits, and any other value does the reverse. For
        ' example, an opening amount of 1000 with debits of 300 and credits of 100 gives 1200
        ' under ZanKubun 0 and 800 otherwise.
        If objKamoku.ZanKubun = 0 Then
            ulzangaku = kisyuzan + karikei - kasikei
        Else
            ulzangaku = kisyuzan - karikei + kasikei
        End If

        ulkarikei = karikei
        ulkasikei = kasikei
        Return 0
    End Function

    Public Function fnApp_CreateAiteTable(ByVal kaiinnNo As String, ByVal kaiinnSno As String, ByVal MKamokuCD As String, ByRef tbAitesali As DataTable) As Integer

        ' Loads the counterparties of an account for the given company and branch into tbAitesali,
        ' ordered by AITESAKI_CD. It applies the same 56/35 to 55xx mapping as fnApp_AiteZenZan,
        ' and that mapping tests objKaiinn.Div rather than anything passed in. Returns 0 with rows
        ' and 1 with an empty table. On an exception it returns -1 without showing a message.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDb.OleDbCommand
        Dim daRoutine As New OleDbDataAdapter
        Dim dsRoutine As New DataSet("相手先")
        Dim strsql As String
        Dim prm As New List(Of Object)

        tbAitesali = New DataTable

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strsql = "Select "
        strsql = strsql & "KAIINN_NO,"
        strsql = strsql & "KAIINN_SNO,"
        strsql = strsql & "KAMOKU_CD,"
        strsql = strsql & "AITESAKI_CD,"
        strsql = strsql & "AITESAKI_NAME,"
        strsql = strsql & "KAMOKU_KISYUZAN,"
        strsql = strsql & "BIKOU"
        strsql = strsql & " From MST_AITESAKI "
        strsql = strsql & " Where KAIINN_NO = ?"
        prm.Add(kaiinnNo)
        strsql = strsql & " And KAIINN_SNO = ?"
        prm.Add(kaiinnSno)

        If objKaiinn.Div = 1 And (Left(MKamokuCD, 2) = "56" Or Left(MKamokuCD, 2) = "35") Then
            If Right(MKamokuCD, 2) = "00" Then
                strsql = strsql & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
            Else
                strsql = strsql & " And KAMOKU_CD = ?"
                prm.Add("55" & Right(MKamokuCD, 2))
            End If
        Else
            strsql = strsql & " And KAMOKU_CD = ?"
            prm.Add(MKamokuCD)
        End If

        strsql = strsql & " Order by AITESAKI_CD"


        Try

            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strsql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            daRoutine.SelectCommand = cmRoutine
            dsRoutine.Clear()
            daRoutine.Fill(dsRoutine, "相手先")

            tbAitesali = dsRoutine.Tables("相手先")

            If tbAitesali.Rows.Count = 0 Then
                If cnRoutine.State = ConnectionState.Open Then
                    cnRoutine.Close()
                End If
                Return 1
            End If

        Catch ex As Exception
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        cnRoutine.Close()
        Return 0

    End Function

    ''--------------------------------------------------
    ''テキストボックスのキーチェック
    ''  引数
    ''      txtControl  ：テキストボックス
    ''      e           ：イベント
    ''      textLength  ：テキストボックスの長さ（バイト）
    ''      iMode       ：0 = すべて
    ''                  ：1 = 日付用
    ''--------------------------------------------------
    Public Function fnAppChkTextBox(ByVal txtControl As TextBox, _
     ByVal e As System.Windows.Forms.KeyPressEventArgs, _
     ByVal textLength As Integer, _
     ByVal mode As Integer) As Integer

        ' KeyPress filter that returns 0 to let the key through, or sets e.Handled and returns -1
        ' to drop it. Backspace and Enter are always accepted before the character and length
        ' checks, so editing and confirming still work in a full box.
        If e.KeyChar = vbBack Or e.KeyChar = ChrW(13) Then
            Return 0
        End If

        ' Mode 0 accepts digits only. Any other mode value also accepts "/".
        If mode = 0 Then
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
            Else
                e.Handled = True
                Return -1
            End If
        Else
            If (e.KeyChar >= "0" And e.KeyChar <= "9") Or e.KeyChar = "/" Then
            Else
                e.Handled = True
                Return -1
            End If
        End If
        'choosen textbox.text check
        If txtControl.SelectedText <> "" Then
            ' The selection is deleted before the length test, so a key can replace selected text
            ' in a full box. For example, with textLength 8, text "12345678" and "34" selected,
            ' the text becomes "125678" and the key is accepted. The deletion is not undone if the
            ' length check below still rejects the key.
            txtControl.SelectedText = ""
        End If
        'lengt check
        If Len(txtControl.Text) >= textLength Then
            ' Len counts characters, so textLength caps the character count before the new key is
            ' inserted. A box already holding textLength characters, with nothing selected,
            ' refuses further digits.
            e.Handled = True
            Return -1
        End If
        Return 0

    End Function

    ''--------------------------------------------------
    ''科目の前残高取得関数
    ''  引数
    ''      SNo         ：枝番
    ''      kamokucd    ：科目コード
    ''      udate       ：前残有効期間
    ''      ulkarikei   ：科目の前残高借方
    ''      ulkasikei   ：科目の前残高貸方
    ''      ulzangaku   ：科目の前残高
    ''      iMode       ：モード 0: 補助科目でまとめて集計
    ''                           1: 大科目でまとめて集計
    ''--------------------------------------------------
    Public Function fnApp_ZenZan(ByVal SNo As String, ByVal kamokucd As String, _
                                 ByVal udate As String, _
                                 ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, _
                                 ByRef ulzangaku As Decimal, ByVal imode As Integer) As Integer
        ' Computes the balance of an account before udate for branch SNo: the master opening
        ' amount Kisyuzan, combined with debit and credit totals per ZanKubun, over every journal
        ' line dated before udate with no lower bound. Unlike fnApp_ZenZan2, it never restricts
        ' the totals to a fiscal start. The ByRef outputs are written only after both queries
        ' succeed.
        Dim cnRoutine As New OleDbConnection
        Dim prm As New List(Of Object)
        Dim cmRoutine As OleDb.OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim ret As Integer
        Dim karikei As Decimal
        Dim kasikei As Decimal
        Dim kisyuzan As Decimal
        Dim strSQL As String
        Dim chkstr As String

        'コードチェック
        If objKaiinn Is Nothing Then
            Return -1
        End If

        karikei = 0
        kasikei = 0
        kisyuzan = 0

        ' A code of two characters or fewer gets "00" appended, so "12" becomes "1200". Longer
        ' codes such as "1203" are used as they are after trimming.
        If Len(Trim(kamokucd)) > 2 Then
            chkstr = Trim(kamokucd)
        Else
            chkstr = Trim(kamokucd) & "00"
        End If
        ' The lookup uses SNo rather than objKaiinn.KaiinnSno. Any nonzero result, including a
        ' missing account, ends the call with -1.
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, SNo, chkstr)
        If ret <> 0 Then
            Return -1
        End If

        ' The opening amount comes from the single row just loaded for chkstr. With imode 1, the
        ' totals below still cover every code that shares its first two characters.
        kisyuzan = objKamoku.Kisyuzan

        '借方
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSQL = strSQL & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        ' imode 1 sums by the two-character KARI_KAMOKU_CD, taken from kamokucd as passed without
        ' trimming. Any other imode counts only lines posted to the exact code chkstr.
        If imode = 1 Then
            strSQL = strSQL & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            strSQL = strSQL & " And KARI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If

        Try
            cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                karikei = 0
            Else
                karikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            ' Each failure path shows the message, closes the connection and returns -1 without
            ' touching the ByRef outputs.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try
        '貸方
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSQL = strSQL & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        If imode = 1 Then
            strSQL = strSQL & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            strSQL = strSQL & " And KASI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If

        Try
            ' The connection closed after the debit query is reopened with the same connection
            ' string for the credit query.
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                kasikei = 0
            Else
                kasikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        ' Worked case: an opening amount of 0 with debits of 500 and credits of 700 gives -200
        ' under ZanKubun 0 and 200 otherwise.
        If objKamoku.ZanKubun = 0 Then
            ulzangaku = kisyuzan + karikei - kasikei
        Else
            ulzangaku = kisyuzan - karikei + kasikei
        End If

        ulkarikei = karikei
        ulkasikei = kasikei
        Return 0

    End Function

    ''--------------------------------------------------
    ''科目の前残高取得関数2
    ''  引数
    ''      SNo         ：枝番
    ''      kamokucd    ：科目コード
    ''      udate       ：前残有効期間
    ''      ulkarikei   ：科目の前残高借方
    ''      ulkasikei   ：科目の前残高貸方
    ''      ulzangaku   ：科目の前残高
    ''      iMode       ：モード 0: 補助科目でまとめて集計
    ''                           1: 大科目でまとめて集計
    ''--------------------------------------------------
    Public Function fnApp_ZenZan2(ByVal SNo As String, ByVal kamokucd As String, _
                                  ByVal udate As String, ByVal kisyubi As String, _
                                  ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, _
                                  ByRef ulzangaku As Decimal, ByVal imode As Integer, _
                                  ByVal NendoKubun As Integer) As Integer

        ' Works like fnApp_ZenZan with one variation. When NendoKubun is 1 and the loaded
        ' account's Yobi1 is 2, the master opening amount is dropped and both totals start at
        ' kisyubi. The result then covers only lines from kisyubi up to, but not including, udate,
        ' instead of running from the master opening amount.
        Dim cnRoutine As New OleDbConnection
        Dim prm As New List(Of Object)
        Dim cmRoutine As OleDb.OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim ret As Integer
        Dim karikei As Decimal
        Dim kasikei As Decimal
        Dim kisyuzan As Decimal
        Dim strSQL As String
        Dim chkstr As String

        'コードチェック
        If objKaiinn Is Nothing Then
            Return -1
        End If

        karikei = 0
        kasikei = 0
        kisyuzan = 0

        If Len(Trim(kamokucd)) > 2 Then
            chkstr = Trim(kamokucd)
        Else
            chkstr = Trim(kamokucd) & "00"
        End If
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, SNo, chkstr)
        If ret <> 0 Then
            Return -1
        End If

        '--------------------------
        'マスタの期首残高の借方端数は取得しない
        '--------------------------
        If NendoKubun = 1 And _
           objKamoku.Yobi1 = 2 Then
            kisyuzan = 0
        Else
            kisyuzan = objKamoku.Kisyuzan
        End If

        '--------------------------
        '借方
        '--------------------------
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSQL = strSQL & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        ' This test must stay identical to the one that set kisyuzan above. Then a zero opening
        ' amount is always paired with totals that begin at kisyubi, and the master amount is
        ' always paired with totals that have no lower bound.
        If NendoKubun = 1 And _
           objKamoku.Yobi1 = 2 Then
            strSQL = strSQL & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        If imode = 1 Then
            strSQL = strSQL & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            strSQL = strSQL & " And KARI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If

        Try
            cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                karikei = 0
            Else
                karikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try
        '--------------------------
        '貸方
        '--------------------------
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSQL = strSQL & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        If NendoKubun = 1 And _
           objKamoku.Yobi1 = 2 Then
            strSQL = strSQL & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        If imode = 1 Then
            strSQL = strSQL & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            strSQL = strSQL & " And KASI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                kasikei = 0
            Else
                kasikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        ' With NendoKubun 1 and Yobi1 2, kisyuzan is 0. Debits of 400 and credits of 150 from
        ' kisyubi onward then give 250 under ZanKubun 0 and -250 otherwise.
        If objKamoku.ZanKubun = 0 Then
            ulzangaku = kisyuzan + karikei - kasikei
        Else
            ulzangaku = kisyuzan - karikei + kasikei
        End If

        ulkarikei = karikei
        ulkasikei = kasikei
        Return 0

    End Function


    ''--------------------------------------------------
    ''科目の前計取得関数
    ''  引数
    ''      kamokucd    ：科目コード
    ''      uNen        ：対象年度
    ''      ulkarikei   ：借方計
    ''      ulkasikei   ：貸方計
    ''      iid         ：0 貸借
    ''                  ：1 損益
    ''--------------------------------------------------
    Public Function fnApp_ZenKeiNenkan(ByVal kamokucd As String, ByVal uNen As Integer, _
                                       ByRef ulKariKei As Decimal, ByRef ulKasiKei As Decimal, _
                                       Optional ByVal iid As Integer = 0) As Integer
        ' Computes debit and credit totals of an account over the whole fiscal year uNen for the
        ' company's own branch, with both ends inclusive. The lookup only gates the call: a
        ' missing account returns -1, and nothing loaded into objKamoku is used afterwards.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDb.OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim ret As Integer
        Dim karikei As Decimal
        Dim kasikei As Decimal
        Dim strSQL As String
        Dim fromDate As String
        Dim toDate As String
        Dim chkstr As String
        Dim prm As New List(Of Object)


        'コードチェック
        If objKaiinn Is Nothing Then
            Return -1
        End If

        karikei = 0
        kasikei = 0

        If Len(Trim(kamokucd)) > 2 Then
            chkstr = Trim(kamokucd)
        Else
            chkstr = Trim(kamokucd) & "00"
        End If

        ' kamokucd is passed unpadded here; fnApp_GetKamokuInfo pads it the same way chkstr was
        ' padded above.
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, kamokucd)
        If ret <> 0 Then
            Return -1
        End If

        ' The year runs from uNen followed by Kisyunbi to the day before the next start. For
        ' Kisyunbi 0401 and year Y, this is Y0401 to (Y+1)0331. For Kisyunbi 0101, it is Y0101 to
        ' Y1231.
        fromDate = Format(uNen, "0000") & Format(objKaiinn.Kisyunbi, "0000")
        toDate = fnApp_KaikeiLastDate(uNen)
        '借方
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSQL = strSQL & " Where DENPYO_DATE >= ?"
        prm.Add(fromDate)
        strSQL = strSQL & " And DENPYO_DATE <= ?"
        prm.Add(toDate)
        ' iid 1 sums every line under the two-character KARI_KAMOKU_CD taken from chkstr. The
        ' default 0 sums only the exact code chkstr.
        If iid = 1 Then
            strSQL = strSQL & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(chkstr, 2))
        Else
            strSQL = strSQL & " And KARI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                karikei = 0
            Else
                karikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        '貸方
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        strSQL = strSQL & " Where DENPYO_DATE >= ?"
        prm.Add(fromDate)
        strSQL = strSQL & " And DENPYO_DATE <= ?"
        prm.Add(toDate)
        If iid = 1 Then
            strSQL = strSQL & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(chkstr, 2))
        Else
            strSQL = strSQL & " And KASI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                kasikei = 0
            Else
                kasikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        ulKariKei = karikei
        ulKasiKei = kasikei

        Return 0

    End Function

    ''--------------------------------------------------
    ''科目の前計取得関数2
    ''  引数
    ''      kamokucd    ：科目コード
    ''      uNen        ：対象年
    ''      uTuki       ：対象月
    ''      fromDate    ：集計開始日
    ''      toDate      ：集計終了日
    ''      ulkarikei   ：借方計
    ''      ulkasikei   ：貸方計
    ''      iMode       ：モード 0: 補助科目でまとめて集計
    ''                           1: 大科目でまとめて集計
    ''      iid         ：0 貸借
    ''                  ：1 損益
    ''--------------------------------------------------
    Public Function fnApp_ZenKei2(ByVal kamokucd As String, ByVal uNen As Integer, _
                                  ByVal uTuki As Integer, ByVal fromDate As String, _
                                  ByVal toDate As String, _
                                  ByRef ulKariKei As Decimal, ByRef ulKasiKei As Decimal, _
                                  ByVal imode As Integer, _
                                  Optional ByVal iid As Integer = 0) As Integer
        ' Computes debit and credit totals of an account over fiscal month uTuki of year uNen,
        ' narrowed by the caller's fromDate and toDate when they fall inside that month. fromDate
        ' and toDate must be eight-digit yyyymmdd strings. They are cut with Left, Mid and Right
        ' and converted with CInt and CLng before any Try, so malformed text raises to the caller.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDb.OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim ret As Integer
        Dim karikei As Decimal
        Dim kasikei As Decimal
        Dim kisyuzan As Decimal
        Dim strSQL As String
        Dim to2Date As String
        Dim from2Date As String
        Dim takTuki As Integer
        Dim yy As Integer
        Dim mm As Integer
        Dim dd As Integer
        Dim chkstr As String
        Dim prm As New List(Of Object)


        'コードチェック
        If objKaiinn Is Nothing Then
            Return -1
        End If

        karikei = 0
        kasikei = 0
        kisyuzan = 0

        If Len(Trim(kamokucd)) > 2 Then
            chkstr = Trim(kamokucd)
        Else
            chkstr = Trim(kamokucd) & "00"
        End If

        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, kamokucd)
        If ret <> 0 Then
            Return -1
        End If

        ' The month runs from the company's start day in uTuki to the day before it in the next
        ' month. For Kisyunbi 0421, year Y and uTuki 5, from2Date is Y0521 and to2Date is Y0620.
        from2Date = Format(uNen, "0000") & Format(uTuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        to2Date = fnApp_TukiLastDate(uNen, uTuki)
        '--------------------------
        'チェック開始日は開始月度の前月の場合は保存するので後計生成
        '--------------------------
        yy = CInt(Left(fromDate, 4))
        mm = CInt(Mid(fromDate, 5, 2))
        dd = CInt(Right(fromDate, 2))
        ' fnApp_KaikeiTuki maps fromDate to its fiscal month, and only that month number is
        ' compared with uTuki. When they match and fromDate is later, fromDate becomes the start.
        ' For example, with from2Date Y0501, a fromDate of Y0510 moves the start to Y0510.
        takTuki = fnApp_KaikeiTuki(yy, mm, dd)
        If uTuki = takTuki Then
            If CLng(fromDate) > CLng(from2Date) Then
                from2Date = fromDate
            End If
        End If
        '--------------------------
        'チェック終了日は集計終了月度の場合は保存するので後計生成
        '--------------------------
        yy = CInt(Left(toDate, 4))
        mm = CInt(Mid(toDate, 5, 2))
        dd = CInt(Right(toDate, 2))
        ' The end is clamped the same way: a toDate in fiscal month uTuki that is earlier than
        ' to2Date, such as Y0520 against Y0531, ends the range there.
        takTuki = fnApp_KaikeiTuki(yy, mm, dd)
        If uTuki = takTuki Then
            If CLng(toDate) < CLng(to2Date) Then
                to2Date = toDate
            End If
        End If

        '--------------------------
        '借方
        '--------------------------
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        ' imode 1 starts at the clamped month start from2Date. Any other imode starts at fromDate
        ' as given. The end is to2Date in both cases, so imode 0 totals from fromDate through the
        ' end of month uTuki.
        If imode = 1 Then
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(from2Date)
        Else
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate)
        End If
        strSQL = strSQL & " And DENPYO_DATE <= ?"
        prm.Add(to2Date)
        If iid = 1 Then
            strSQL = strSQL & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(chkstr, 2))
        Else
            strSQL = strSQL & " And KARI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                karikei = 0
            Else
                karikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        '--------------------------
        '貸方
        '--------------------------
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        If imode = 1 Then
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(from2Date)
        Else
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate)
        End If
        strSQL = strSQL & " And DENPYO_DATE <= ?"
        prm.Add(to2Date)
        If iid = 1 Then
            strSQL = strSQL & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(chkstr, 2))
        Else
            strSQL = strSQL & " And KASI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                kasikei = 0
            Else
                kasikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        ulKariKei = karikei
        ulKasiKei = kasikei

        Return 0

    End Function


    '--------------------------------------------------
    '相手先の前計集計
    '   引数
    '       kamokucd : 科目コード
    '       uNen     : 対象年
    '       uTuki    : 対象月
    '       aitecd   : 相手先コード
    '       ulkarikei: 前計借方
    '       ulkasikei: 前計貸方
    '       iMode    : 0 年度で集計
    '                : 1 月度で集計
    '       iid      : 0 貸借
    '                : 1 損益
    '--------------------------------------------------
    Public Function fnAPP_ZenKei3(ByVal kamokucd As String, _
                                  ByVal uNen As Integer, ByVal uTuki As Integer, _
                                  ByVal aitecd As String, _
                                  ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, _
                                  ByVal imode As Integer, _
                                  Optional ByVal iid As Integer = 0) As Integer
        ' Computes debit and credit totals for one counterparty aitecd under an account. imode 1
        ' covers fiscal month uTuki of uNen, and any other value covers the whole fiscal year
        ' uNen. It reads objKaiinn directly, so that object must already be filled. The outputs
        ' are set only after both queries succeed.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDb.OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim fromDate As String
        Dim fromDate2 As String
        Dim toDate As String
        Dim toDate2 As String
        Dim ret As Integer
        Dim karikei As Decimal = 0
        Dim kasikei As Decimal = 0
        Dim strSQL As String
        Dim chkstr As String
        Dim prm As New List(Of Object)

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        If Len(Trim(kamokucd)) > 2 Then
            chkstr = Trim(kamokucd)
        Else
            chkstr = Trim(kamokucd) & "00"
        End If
        ' The lookup only confirms that the account exists for the company's own branch. Its
        ' loaded values are not used by the totals below.
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, chkstr)
        If ret <> 0 Then
            Return -1
        End If

        ' Both ranges are built up front, and imode picks one pair for each query. The year range
        ' runs from uNen plus Kisyunbi through fnApp_KaikeiLastDate(uNen). The month range runs
        ' from uNen, uTuki and the start day through fnApp_TukiLastDate.
        fromDate = Format(uNen, "0000") & Format(objKaiinn.Kisyunbi, "0000")
        toDate = fnApp_KaikeiLastDate(uNen)

        fromDate2 = Format(uNen, "0000") & Format(uTuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        toDate2 = fnApp_TukiLastDate(uNen, uTuki)

        '借方
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        If imode = 1 Then
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate2)
            strSQL = strSQL & " And DENPYO_DATE <= ?"
            prm.Add(toDate2)
        Else
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate)
            strSQL = strSQL & " And DENPYO_DATE <= ?"
            prm.Add(toDate)
        End If
        If iid = 1 Then
            strSQL = strSQL & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(chkstr, 2))
        Else
            strSQL = strSQL & " And KARI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ' In year mode, these filters match those of fnApp_ZenKeiNenkan apart from this
        ' AITESAKI_CD condition.
        strSQL = strSQL & " And AITESAKI_CD = ?"
        prm.Add(aitecd)

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                karikei = 0
            Else
                karikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try
        '貸方
        strSQL = ""
        strSQL = strSQL & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        prm.Clear()
        If imode = 1 Then
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate2)
            strSQL = strSQL & " And DENPYO_DATE <= ?"
            prm.Add(toDate2)
        Else
            strSQL = strSQL & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate)
            strSQL = strSQL & " And DENPYO_DATE <= ?"
            prm.Add(toDate)
        End If
        If iid = 1 Then
            strSQL = strSQL & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(chkstr, 2))
        Else
            strSQL = strSQL & " And KASI_MKAMOKU_CD = ?"
            prm.Add(chkstr)
        End If
        strSQL = strSQL & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        strSQL = strSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        strSQL = strSQL & " And AITESAKI_CD = ?"
        prm.Add(aitecd)

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSQL, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                kasikei = 0
            Else
                kasikei = NCK(drRoutine.Item("KINGAKU").ToString, "0")
            End If
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        ulkarikei = karikei
        ulkasikei = kasikei

        Return 0

    End Function


    ''--------------------------------------------------
    ''月の最終日の日付を取得する
    ''  引数
    ''      nen　：対象年
    ''      tuki ：対象月度
    ''--------------------------------------------------
    Public Function fnApp_TukiLastDate(ByVal nen As Integer, ByVal tuki As Integer) As String

        ' Returns the last day of fiscal month tuki of year nen as yyyymmdd. It builds
        ' nen/tuki/start day from the last two digits of Kisyunbi, adds one month and subtracts
        ' one day. With start day 01 and tuki 2, the result is the calendar end of February. With
        ' start day 21 and tuki 12, it is (nen+1)0120.
        Dim kisydt As String

        kisydt = Format(nen, "0000") & "/" & Format(tuki, "00") & "/" & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        ' CDate throws if the start day does not exist in month tuki, and nothing here catches
        ' that.
        Dim todt As Date = DateAdd(DateInterval.Month, 1, CDate(kisydt))
        todt = DateAdd(DateInterval.Day, -1, todt)

        Return Format(Year(todt), "0000") & Format(Month(todt), "00") & Format(DateAndTime.Day(todt), "00")

    End Function

    ''--------------------------------------------------
    ''会計年度のチェック
    ''その月が前年に属するか当年に属するか、翌年に属するかを返す
    ''  引数
    ''      年  ：西暦
    ''      月  ：月
    ''      日  ：日
    '' 返り値
    ''  入力された年から、年を返す
    ''--------------------------------------------------
    Public Function fnApp_KaikeiNen(ByVal nen As Integer, ByVal tuki As Integer, ByVal hi As Integer) As Integer

        ' Returns the calendar year of the fiscal month that the date nen/tuki/hi falls in. A day
        ' before the company's start day in its calendar month belongs to the previous fiscal
        ' month, so its year is taken one month back. With start day 21, month 1 day 10 of year Y
        ' gives Y-1, while month 1 day 25 gives Y. The comparisons use the eight-digit numbers
        ' built below.
        Dim umdt As Long
        Dim sbdt As Long
        Dim shdt As Long
        Dim kisydt As String
        Dim todt As Date

        'まず入力された日付を数字化する
        umdt = CLng(Format(nen, "0000") & Format(tuki, "00") & Format(hi, "00"))
        kisydt = Format(nen, "0000") & "/" & Format(tuki, "00") & "/" & Format(hi, "00")

        '次に会計期首日を数字化する
        sbdt = CLng(Format(nen, "0000") & Format(tuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2))

        '次に月の最終日をを数字化する
        shdt = CLng(fnApp_TukiLastDate(nen, tuki))

        '次に入力された日付と会計期首日を比較する
        If umdt < sbdt Then
            todt = DateAdd(DateInterval.Month, -1, CDate(kisydt))
            Return Year(todt)
        Else
            If umdt <= shdt Then
                Return nen
            Else
                todt = DateAdd(DateInterval.Month, 1, CDate(kisydt))
                Return Year(todt)
            End If
        End If

    End Function


    ''--------------------------------------------------
    ''会計月度のチェック
    ''  引数
    ''      年　：西暦
    ''      月　：月
    ''      日　：日
    '' 返り値
    ''  入力された日付が属する会計月度を返す
    ''--------------------------------------------------
    Public Function fnApp_KaikeiTuki(ByVal nen As Integer, ByVal tuki As Integer, ByVal hi As Integer) As Integer

        ' Returns the fiscal month number for the date nen/tuki/hi, using the same comparisons as
        ' fnApp_KaikeiNen. With start day 21, month 1 day 10 gives 12 and month 1 day 25 gives 1.
        ' fnApp_ZenKei2 uses this to decide whether its fromDate and toDate lie in the requested
        ' month.
        Dim umdt As Long
        Dim sbdt As Long
        Dim shdt As Long
        Dim kisydt As String
        Dim todt As Date

        'まず入力された日付を数字化する
        umdt = CLng(Format(nen, "0000") & Format(tuki, "00") & Format(hi, "00"))
        kisydt = Format(nen, "0000") & "/" & Format(tuki, "00") & "/" & Format(hi, "00")

        '次に会計期首日を数字化する
        sbdt = CLng(Format(nen, "0000") & Format(tuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2))

        '次に月の最終日をを数字化する
        shdt = CLng(fnApp_TukiLastDate(nen, tuki))

        'まず入力された日付と会計期首日を比較する
        If umdt < sbdt Then
            todt = DateAdd(DateInterval.Month, -1, CDate(kisydt))
            Return Month(todt)
        Else
            If umdt <= shdt Then
                Return tuki
            Else
                todt = DateAdd(DateInterval.Month, 1, CDate(kisydt))
                Return Month(todt)
            End If
        End If

    End Function

    ''--------------------------------------------------
    ''会社マスタの取得
    ''  引数
    ''      KaiinnNo  ：会社コード
    ''      KaiinnSno ：支社コード
    ''--------------------------------------------------
    Public Function fnApp_GetKaiinnInfo(ByVal kaiinnNo As String, ByVal kaiinnSno As String) As Integer

        ' Loads one MST_KAIINN row into objKaiinn. Returns 0 when a row is read, 1 when none
        ' matches, and -1 after showing the exception message. An exception partway through the
        ' assignments leaves objKaiinn partly updated.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDbCommand
        Dim drRoutine As OleDbDataReader
        Dim strSql As String
        Dim prm As New List(Of Object)

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strSql = ""
        strSql = strSql & "Select "
        strSql = strSql & "KAIINN_NO,"
        strSql = strSql & "KAIINN_SNO,"
        strSql = strSql & "KAIINN_DIV,"
        strSql = strSql & "KAIINN_OUT,"
        strSql = strSql & "KAIINN_NAME,"
        strSql = strSql & "KAIINN_ADD1,"
        strSql = strSql & "KAIINN_ADD2,"
        strSql = strSql & "KAIINN_SYOUGOU,"
        strSql = strSql & "KAIINN_NEN,"
        strSql = strSql & "KAIINN_KISYUBI,"
        strSql = strSql & "KAIINN_MAILK,"
        strSql = strSql & "KAIINN_MAILJ,"
        strSql = strSql & "KAIINN_ZEIKUBUN,"
        strSql = strSql & "KAIINN_ZEI_LOCK"
        strSql = strSql & " From MST_KAIINN"

        ' With both keys empty, the first row read among all KAIINN_NO values below 999998 is
        ' taken, with no ordering. If only one key is empty, that empty string is still bound as a
        ' filter value.
        If kaiinnNo = "" And kaiinnSno = "" Then
            strSql = strSql & " Where KAIINN_NO < 999998"
        Else
            strSql = strSql & " Where KAIINN_NO = ?"
            prm.Add(kaiinnNo)
            strSql = strSql & " And KAIINN_SNO = ?"
            prm.Add(kaiinnSno)
        End If

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            ' No row gives 1 and leaves objKaiinn unchanged.
            If drRoutine.Read() = False Then
                cnRoutine.Close()
                Return 1
            End If

            ' Numbers are normalized to fixed widths: KaiinnNo to five digits, so 7 becomes
            ' "00007", and Nen and Kisyunbi to four, so a stored 401 becomes "0401". The date
            ' helpers depend on that four-digit Kisyunbi when they split it into month and day.
            objKaiinn.KaiinnNo = Format(CLng(NCK(drRoutine.Item("KAIINN_NO").ToString, "0")), "00000")
            objKaiinn.KaiinnSno = NCK(drRoutine.Item("KAIINN_SNO").ToString, "0")
            objKaiinn.Div = NCK(drRoutine.Item("KAIINN_DIV").ToString, "0")
            objKaiinn.Out = NCK(drRoutine.Item("KAIINN_OUT").ToString, "0")
            objKaiinn.Name = NCK(drRoutine.Item("KAIINN_NAME").ToString, "")
            objKaiinn.Add1 = NCK(drRoutine.Item("KAIINN_ADD1").ToString, "")
            objKaiinn.Add2 = NCK(drRoutine.Item("KAIINN_ADD2").ToString, "")
            objKaiinn.Syougou = NCK(drRoutine.Item("KAIINN_SYOUGOU").ToString, "")
            objKaiinn.Nen = Format(CInt(NCK(drRoutine.Item("KAIINN_NEN").ToString, "0")), "0000")
            objKaiinn.Kisyunbi = Format(CInt(NCK(drRoutine.Item("KAIINN_KISYUBI").ToString, "0")), "0000")
            objKaiinn.Mailk = NCK(drRoutine.Item("KAIINN_MAILK").ToString, "")
            objKaiinn.Mailj = NCK(drRoutine.Item("KAIINN_MAILJ").ToString, "")
            objKaiinn.Zeikubun = NCK(drRoutine.Item("KAIINN_ZEIKUBUN").ToString, "0")
            objKaiinn.Zeilock = NCK(drRoutine.Item("KAIINN_ZEI_LOCK").ToString, "0")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        '正常終了
        cnRoutine.Close()
        Return 0
    End Function

    ''--------------------------------------------------
    ''科目マスタの取得
    ''  引数
    ''      umcd ：会社コード
    ''      umsb ：支社コード
    ''      ukcd ：科目コード
    ''--------------------------------------------------
    Public Function fnApp_GetKamokuInfo(ByVal umcd As String, ByVal umsb As String, ByVal ukcd As String) As Integer

        ' Loads the MST_KAMOKU row for company umcd, branch umsb and code ukcd into objKamoku,
        ' padding ukcd to four characters as elsewhere and considering only rows with KAMOKU_YOBI5
        ' = 0. Returns 0 when found, 1 when not found, and -1 on any exception without a message.
        ' If several rows match, the first one read is used.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDbCommand
        Dim daRoutine As New OleDbDataAdapter
        Dim prm As New List(Of Object)
        Dim dsRoutine As New DataSet("科目マスタ")
        Dim drRoutine As OleDbDataReader
        Dim strSql As String
        Dim chkstr As String


        If Len(Trim(ukcd)) > 2 Then
            chkstr = Trim(ukcd)
        Else
            chkstr = Trim(ukcd) & "00"
        End If

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strSql = ""
        strSql = strSql & "Select "
        strSql = strSql & "KAIINN_NO,"
        strSql = strSql & "KAIINN_SNO,"
        strSql = strSql & "MKAMOKU_CD,"
        strSql = strSql & "KAMOKU_CD,"
        strSql = strSql & "HOJYO_CD,"
        strSql = strSql & "KAMOKU_NAME,"
        strSql = strSql & "KAMOKU_ZAN,"
        strSql = strSql & "KAMOKU_HOJYO,"
        strSql = strSql & "KAMOKU_KISYUZAN,"
        strSql = strSql & "KAMOKU_INPGNO,"
        strSql = strSql & "KAMOKU_TAIGNO,"
        strSql = strSql & "KAMOKU_SONGNO,"
        strSql = strSql & "KAMOKU_SYUGNO,"
        strSql = strSql & "KAMOKU_INPNAME,"
        strSql = strSql & "KAMOKU_TAINAME,"
        strSql = strSql & "KAMOKU_SONNAME,"
        strSql = strSql & "KAMOKU_SYUNAME,"
        strSql = strSql & "KAMOKU_YOBI1,"
        strSql = strSql & "KAMOKU_YOBI2,"
        strSql = strSql & "KAMOKU_YOBI3,"
        strSql = strSql & "KAMOKU_YOBI4,"
        strSql = strSql & "KAMOKU_YOBI5,"
        strSql = strSql & "KAMOKU_ZEIKUBUN"
        strSql = strSql & " From MST_KAMOKU "
        strSql = strSql & " Where KAIINN_NO = ?"
        prm.Add(umcd)
        strSql = strSql & " And KAIINN_SNO = ?"
        prm.Add(umsb)
        strSql = strSql & " And MKAMOKU_CD = ?"
        prm.Add(chkstr)
        strSql = strSql & " And KAMOKU_YOBI5 = " & 0

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            ' No match returns 1 and leaves objKamoku holding whatever the previous lookup loaded.
            If drRoutine.Read() = False Then
                If cnRoutine.State = ConnectionState.Open Then
                    cnRoutine.Close()
                End If
                Return 1
            End If

            objKamoku.KaiinnNo = Format(CLng(NCK(drRoutine.Item("KAIINN_NO").ToString, "0")), "00000")
            objKamoku.KaiinnSno = NCK(drRoutine.Item("KAIINN_SNO").ToString, "0")
            ' Codes are re-padded after reading: MKamoku_cd to four digits, and Kamoku_cd and
            ' Hojyo_cd to two. A stored 503 therefore becomes "0503", and a stored 5 becomes "05".
            objKamoku.MKamoku_cd = Format(CInt(NCK(drRoutine.Item("MKAMOKU_CD").ToString, "0")), "0000")
            objKamoku.Kamoku_cd = Format(CInt(NCK(drRoutine.Item("KAMOKU_CD").ToString, "0")), "00")
            objKamoku.Hojyo_cd = Format(CInt(NCK(drRoutine.Item("HOJYO_CD").ToString, "0")), "00")
            objKamoku.Kamoku_Name = NCK(drRoutine.Item("KAMOKU_NAME").ToString, "")
            objKamoku.ZanKubun = NCK(drRoutine.Item("KAMOKU_ZAN").ToString, "0")
            objKamoku.Hojyo = NCK(drRoutine.Item("KAMOKU_HOJYO").ToString, "0")
            objKamoku.Kisyuzan = NCK(drRoutine.Item("KAMOKU_KISYUZAN").ToString, "0")
            objKamoku.Inpgno = NCK(drRoutine.Item("KAMOKU_INPGNO").ToString, "0")
            objKamoku.TaiGno = NCK(drRoutine.Item("KAMOKU_TAIGNO").ToString, "0")
            objKamoku.SonGno = NCK(drRoutine.Item("KAMOKU_SONGNO").ToString, "0")
            objKamoku.SyuGno = NCK(drRoutine.Item("KAMOKU_SYUGNO").ToString, "0")
            objKamoku.InpName = NCK(drRoutine.Item("KAMOKU_INPNAME").ToString, "")
            objKamoku.TaiName = NCK(drRoutine.Item("KAMOKU_TAINAME").ToString, "")
            objKamoku.SonName = NCK(drRoutine.Item("KAMOKU_SONNAME").ToString, "")
            objKamoku.SyuName = NCK(drRoutine.Item("KAMOKU_SYUNAME").ToString, "")
            ' Yobi1 and ZanKubun read here drive fnApp_ZenZan2 and fnApp_AiteZenZan. Yobi1 2 with
            ' NendoKubun 1 limits their totals to kisyubi onward, and ZanKubun 0 makes debits
            ' increase the balance.
            objKamoku.Yobi1 = NCK(drRoutine.Item("KAMOKU_YOBI1").ToString, "0")
            objKamoku.Yobi2 = NCK(drRoutine.Item("KAMOKU_YOBI2").ToString, "0")
            objKamoku.Yobi3 = NCK(drRoutine.Item("KAMOKU_YOBI3").ToString, "0")
            objKamoku.Yobi4 = NCK(drRoutine.Item("KAMOKU_YOBI4").ToString, "0")
            objKamoku.Yobi5 = NCK(drRoutine.Item("KAMOKU_YOBI5").ToString, "0")
            objKamoku.ZeiKubun = NCK(drRoutine.Item("KAMOKU_ZEIKUBUN").ToString, "0")

        Catch ex As Exception
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        '正常終了
        cnRoutine.Close()
        Return 0

    End Function

    ''--------------------------------------------------
    ''科目マスタの取得
    ''  引数
    ''      umcd ：会社コード
    ''      umsb ：支社コード
    ''      ukcd ：科目コード
    ''--------------------------------------------------
    Public Function fnApp_GetKamokuInfo_Not_Oyakamoku(ByVal umcd As String, ByVal umsb As String, ByVal ukcd As String) As Integer

        ' Performs the same lookup as fnApp_GetKamokuInfo with the extra condition KAMOKU_HOJYO <>
        ' 1, then checks the loaded name. It also returns 1 when the row exists but its name is
        ' blank under the rule below; in that case objKamoku has already been overwritten with
        ' that row.
        Dim cnRoutine As New OleDbConnection
        Dim prm As New List(Of Object)
        Dim cmRoutine As OleDb.OleDbCommand
        Dim daRoutine As New OleDbDataAdapter
        Dim dsRoutine As New DataSet("科目マスタ")
        Dim drRoutine As OleDbDataReader
        Dim strSql As String
        Dim chkstr As String

        If Len(Trim(ukcd)) > 2 Then
            chkstr = Trim(ukcd)
        Else
            chkstr = Trim(ukcd) & "00"
        End If

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strSql = ""
        strSql = strSql & "Select "
        strSql = strSql & "KAIINN_NO,"
        strSql = strSql & "KAIINN_SNO,"
        strSql = strSql & "MKAMOKU_CD,"
        strSql = strSql & "KAMOKU_CD,"
        strSql = strSql & "HOJYO_CD,"
        strSql = strSql & "KAMOKU_NAME,"
        strSql = strSql & "KAMOKU_ZAN,"
        strSql = strSql & "KAMOKU_HOJYO,"
        strSql = strSql & "KAMOKU_KISYUZAN,"
        strSql = strSql & "KAMOKU_INPGNO,"
        strSql = strSql & "KAMOKU_TAIGNO,"
        strSql = strSql & "KAMOKU_SONGNO,"
        strSql = strSql & "KAMOKU_SYUGNO,"
        strSql = strSql & "KAMOKU_INPNAME,"
        strSql = strSql & "KAMOKU_TAINAME,"
        strSql = strSql & "KAMOKU_SONNAME,"
        strSql = strSql & "KAMOKU_SYUNAME,"
        strSql = strSql & "KAMOKU_YOBI1,"
        strSql = strSql & "KAMOKU_YOBI2,"
        strSql = strSql & "KAMOKU_YOBI3,"
        strSql = strSql & "KAMOKU_YOBI4,"
        strSql = strSql & "KAMOKU_YOBI5,"
        strSql = strSql & "KAMOKU_ZEIKUBUN"
        strSql = strSql & " From MST_KAMOKU "
        strSql = strSql & " Where KAIINN_NO = ?"
        prm.Add(umcd)
        strSql = strSql & " And KAIINN_SNO = ?"
        prm.Add(umsb)
        strSql = strSql & " And MKAMOKU_CD = ?"
        prm.Add(chkstr)
        strSql = strSql & " And KAMOKU_YOBI5 = " & 0
        ' Rows with KAMOKU_HOJYO equal to 1 are skipped, so such a code returns 1 here even when
        ' fnApp_GetKamokuInfo finds it.
        strSql = strSql & " And KAMOKU_HOJYO <>1"

        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strSql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            drRoutine = cmRoutine.ExecuteReader()

            If drRoutine.Read() = False Then
                If cnRoutine.State = ConnectionState.Open Then
                    cnRoutine.Close()
                End If
                Return 1
            End If

            objKamoku.KaiinnNo = Format(CLng(NCK(drRoutine.Item("KAIINN_NO").ToString, "0")), "00000")
            objKamoku.KaiinnSno = NCK(drRoutine.Item("KAIINN_SNO").ToString, "0")
            objKamoku.MKamoku_cd = Format(CInt(NCK(drRoutine.Item("MKAMOKU_CD").ToString, "0")), "0000")
            objKamoku.Kamoku_cd = Format(CInt(NCK(drRoutine.Item("KAMOKU_CD").ToString, "0")), "00")
            objKamoku.Hojyo_cd = Format(CInt(NCK(drRoutine.Item("HOJYO_CD").ToString, "0")), "00")
            objKamoku.Kamoku_Name = NCK(drRoutine.Item("KAMOKU_NAME").ToString, "")
            objKamoku.ZanKubun = NCK(drRoutine.Item("KAMOKU_ZAN").ToString, "0")
            objKamoku.Hojyo = NCK(drRoutine.Item("KAMOKU_HOJYO").ToString, "0")
            objKamoku.Kisyuzan = NCK(drRoutine.Item("KAMOKU_KISYUZAN").ToString, "0")
            objKamoku.Inpgno = NCK(drRoutine.Item("KAMOKU_INPGNO").ToString, "0")
            objKamoku.TaiGno = NCK(drRoutine.Item("KAMOKU_TAIGNO").ToString, "0")
            objKamoku.SonGno = NCK(drRoutine.Item("KAMOKU_SONGNO").ToString, "0")
            objKamoku.SyuGno = NCK(drRoutine.Item("KAMOKU_SYUGNO").ToString, "0")
            objKamoku.InpName = NCK(drRoutine.Item("KAMOKU_INPNAME").ToString, "")
            objKamoku.TaiName = NCK(drRoutine.Item("KAMOKU_TAINAME").ToString, "")
            objKamoku.SonName = NCK(drRoutine.Item("KAMOKU_SONNAME").ToString, "")
            objKamoku.SyuName = NCK(drRoutine.Item("KAMOKU_SYUNAME").ToString, "")
            objKamoku.Yobi1 = NCK(drRoutine.Item("KAMOKU_YOBI1").ToString, "0")
            objKamoku.Yobi2 = NCK(drRoutine.Item("KAMOKU_YOBI2").ToString, "0")
            objKamoku.Yobi3 = NCK(drRoutine.Item("KAMOKU_YOBI3").ToString, "0")
            objKamoku.Yobi4 = NCK(drRoutine.Item("KAMOKU_YOBI4").ToString, "0")
            objKamoku.Yobi5 = NCK(drRoutine.Item("KAMOKU_YOBI5").ToString, "0")
            objKamoku.ZeiKubun = NCK(drRoutine.Item("KAMOKU_ZEIKUBUN").ToString, "0")

        Catch ex As Exception
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        '会社レベルが1:決算書 or 0:取消 で科目が9800の場合はチェックしない
        If (objKaiinn.Out = 1) Or (objKaiinn.Out = 0 And chkstr <> "9800") Then
            If Trim(NCK(objKamoku.Kamoku_Name, "")) = "" Then
                cnRoutine.Close()
                Return 1
            End If
        End If

        '正常終了
        cnRoutine.Close()
        Return 0

    End Function

    ''--------------------------------------------------
    ''会計年度のフィルタチェック
    ''  引数
    ''      kisyubi :期首日
    ''      nen     :西暦
    ''      tukihi  :月日
    '' 返り値
    ''  入力された年から、期首日より前の場合は翌年を返す
    ''--------------------------------------------------
    Public Function fnApp_ConvNen(ByVal kisyubi As Integer, ByVal nen As Integer, ByVal tukihi As String) As String

        ' Decides which calendar year a month/day belongs to within fiscal year nen. The day is
        ' turned into four digits MMDD; if that comes before kisyubi, nen+1 is returned as four
        ' digits, otherwise nen. With kisyubi 401 and year Y, "3/15" becomes 0315, which is before
        ' 0401, so Y+1 is returned, while "4/1" returns Y.
        Dim tukibuf As String
        Dim hibuf As String
        Dim nengppos As Integer
        Dim dtstr As String
        Dim z As Integer

        tukihi = NCK(tukihi, "0")

        ' Input without "/" is read as a number and padded to four digits, so "315" becomes
        ' "0315". With "/", at most two month characters before it are kept and the part after it
        ' is the day, each padded to two digits, so "3/5" becomes "0305".
        nengppos = InStr(1, tukihi, "/")
        If nengppos = 0 Then
            dtstr = Format(Val(tukihi), "0000")
        Else
            z = Len(tukihi)
            tukibuf = Trim(Left(tukihi, nengppos - 1))
            If Len(tukibuf) > 2 Then
                tukibuf = Left(tukibuf, 2)
            End If

            tukibuf = Trim(NCK(Format(Val(tukibuf), "00"), "00"))
            hibuf = NCK(Trim(Format(Val(Right(tukihi, z - nengppos)), "00")), "00")

            dtstr = tukibuf & hibuf
        End If
        dtstr = Format(nen, "0000") & dtstr
        'ここであらかじめチェックします
        If CLng(dtstr) < CLng(Format(nen, "0000") & Format(kisyubi, "0000")) Then
            Return Format(nen + 1L, "0000")
        End If
        Return Format(nen, "0000")

    End Function

    ''--------------------------------------------------
    ''会計年度の末日を返します
    ''  引数
    ''      nen 対象年度
    '' 返り値
    ''  入力された年度の末日を返す
    ''--------------------------------------------------
    Public Function fnApp_KaikeiLastDate(ByVal taisyouNen As Integer) As String

        ' Returns the last day of fiscal year taisyouNen as yyyymmdd. It takes the start date from
        ' the year and Kisyunbi's month and day, adds one year and subtracts one day. Kisyunbi
        ' 0401 gives year taisyouNen+1 with 0331, and Kisyunbi 0101 gives year taisyouNen with
        ' 1231.
        Dim kisydt As String

        kisydt = Format(taisyouNen, "0000") & "/" & Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & _
                 "/" & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        Dim todt As Date = DateAdd(DateInterval.Year, 1, CDate(kisydt))
        todt = DateAdd(DateInterval.Day, -1, todt)

        Return Format(Year(todt), "0000") & Format(Month(todt), "00") & Format(DateAndTime.Day(todt), "00")

    End Function

    ''--------------------------------------------------
    ''税マスタの取得
    ''  引数
    ''      tbZeikubunMST  ：税区分マスタ
    ''--------------------------------------------------
    Public Function fnApp_GetZeikubunInfo(ByRef tbZeikubunMST As DataTable) As Integer

        ' Loads the current company's MST_ZEIKUBUN rows into tbZeikubunMST, filtered by KAIINN_NO
        ' only, not by branch, and ordered by ZEI_KUBUN_CD. Returns 0 with rows, 1 for an empty
        ' table, and -1 on an exception without showing a message.
        Dim cnRoutine As New OleDbConnection
        Dim cmRoutine As OleDb.OleDbCommand
        Dim daRoutine As New OleDbDataAdapter
        Dim dsRoutine As New DataSet("税区分マスタ")
        Dim strsql As String
        Dim prm As New List(Of Object)

        tbZeikubunMST = New DataTable

        cnRoutine.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        strsql = "Select KAIINN_NO,KAIINN_ZEIKUBUN,ZEI_KUBUN_CD,ZEI_KUBUN from MST_ZEIKUBUN"
        strsql = strsql & " Where KAIINN_NO=?"
        prm.Add(objKaiinn.KaiinnNo)
        strsql = strsql & " order by ZEI_KUBUN_CD"


        Try
            cnRoutine.Open()
            cmRoutine = New OleDb.OleDbCommand(strsql, cnRoutine)
            subApp_SetParams(cmRoutine, prm)
            daRoutine.SelectCommand = cmRoutine
            dsRoutine.Clear()
            daRoutine.Fill(dsRoutine, "税区分マスタ")

            tbZeikubunMST = dsRoutine.Tables("税区分マスタ")

            If tbZeikubunMST.Rows.Count = 0 Then
                If cnRoutine.State = ConnectionState.Open Then
                    cnRoutine.Close()
                End If
                Return 1
            End If

        Catch ex As Exception
            If cnRoutine.State = ConnectionState.Open Then
                cnRoutine.Close()
            End If
            Return -1
        End Try

        '正常終了
        cnRoutine.Close()
        Return 0

    End Function

    ''--------------------------------------------------
    ''コマンドにパラメータを順に設定する
    ''--------------------------------------------------
    Private Sub subApp_SetParams(ByVal cm As OleDbCommand, ByVal prm As List(Of Object))
        ' OLE DB text commands match ? markers by position, not by name, so every parameter is
        ' added under the same name. The order of prm must therefore equal the order of the
        ' markers in the SQL text. AddWithValue takes the OLE DB type from each value's .NET type,
        ' so strings in prm are bound as strings.
        For Each v As Object In prm
            cm.Parameters.AddWithValue("?", v)
        Next
    End Sub

End Module

' Shared accounting helpers that read the per-member master tables and the journal table of a
' local database and return balances, period totals, master rows and date bounds. Two module
' fields carry state between calls: objKaiinn holds the member row loaded by fnApp_GetKaiinnInfo,
' and objKamoku holds the account row that fnApp_GetKamokuInfo or its variant loaded last, which
' the balance functions read right after making that call. Every query is built as text with ?
' marks and a parallel value list, then bound in order by fnApp_CreateCommand. Dates travel as
' 8-digit yyyymmdd strings, and accounting months and years are derived from the member's 4-digit
' mmdd start in objKaiinn.Kisyunbi. Results come back through ByRef arguments with an integer
' status, mostly 0 for success, 1 for no data and -1 for failure.
Option Strict Off
Option Explicit On 
Imports System.Data.OleDb
Imports System.Collections.Generic
Module commonApp

    '
    '   機能：会計で使用する共通関数
    '
    Public Const constTEKIYOU_CODE As Long = 99999          '　摘要コード 
    ''' <summary>
    ''' Member row whose properties fnApp_GetKaiinnInfo sets one by one, so it must already hold an
    ''' instance before that call; most functions below read KaiinnNo, KaiinnSno, Div, Out or
    ''' Kisyunbi from it.
    ''' </summary>
    Public objKaiinn As clsKaiinn                           '　会員マスター
    ''' <summary>
    ''' Account row overwritten by each successful fnApp_GetKamokuInfo or
    ''' fnApp_GetKamokuInfo_Not_Oyakamoku call; the balance functions load it first and then read
    ''' ZanKubun, Kisyuzan and Yobi1, so another lookup in between would change their result.
    ''' </summary>
    Public objKamoku As clsKamoku                           '　科目マスター


    '
    '機能：科目マスタから補助科目を取得する
    '
    '引数　: mKamokuCD       勘定科目コード
    '        tbHojyoKamoku   補助科目データテーブル　
    '        
    '戻り値: 0   =   正常
    '        1   =   補助科目がない
    '       -1   =   エラー　
    '
    '機能説明：科目マスタから、入力された勘定科目の補助科目データを取り出す。
    '　　　　 データは、補助科目データテーブルに戻す。
    Public Function fnApp_Hojyoselect(ByVal mkamokucd As String, ByRef tbHojyoKamoku As DataTable) As Integer

        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim daAccess As New OleDbDataAdapter
        Dim dsAccess As New DataSet("補助科目")
        Dim sSQL As String

        ' Each function builds its own connection to the same database file in the application's
        ' startup folder; no connection object is shared between calls.
        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        ' The output table is replaced up front, so a caller sees an empty table if the query
        ' fails before Fill.
        tbHojyoKamoku = New DataTable
        sSQL = ""
        sSQL = sSQL & "Select "
        sSQL = sSQL & "MKAMOKU_CD,"
        sSQL = sSQL & "KAMOKU_CD,"
        sSQL = sSQL & "KAMOKU_NAME,"
        sSQL = sSQL & "KAMOKU_HOJYO,"
        sSQL = sSQL & "KAMOKU_YOBI4"
        sSQL = sSQL & " From MST_KAMOKU"
        Dim prm As New List(Of Object)
        sSQL = sSQL & " Where KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        sSQL = sSQL & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ' The literal 0 conditions are concatenated into the text rather than bound, so they add
        ' no entry to prm and leave the order of the ? marks unchanged.
        sSQL = sSQL & " And KAMOKU_YOBI5 = " & 0
        sSQL = sSQL & " And KAMOKU_CD = ?"
        ' Only the first two characters of the given code are matched against KAMOKU_CD, so "1203"
        ' and "1200" both select the rows filed under "12".
        prm.Add(Left(mkamokucd, 2))
        sSQL = sSQL & " And KAMOKU_HOJYO = " & 0
        sSQL = sSQL & " Order By MKAMOKU_CD"

        Try
            cnAccess.Open()
            ' fnApp_CreateCommand binds prm in list order, which matches the three ? marks: member
            ' number, member sub-number, two-character code.
            cmdDB = fnApp_CreateCommand(sSQL, cnAccess, prm)
            daAccess.SelectCommand = cmdDB

            dsAccess.Clear()
            ' Fill creates the named table inside the data set and loads the rows into it; the
            ' same name is used on the next line to take it back out.
            daAccess.Fill(dsAccess, "補助科目")
            tbHojyoKamoku = dsAccess.Tables("補助科目")
            ' Zero rows still count as a completed query: the empty table is handed back and 1 is
            ' returned instead of 0.
            If tbHojyoKamoku.Rows.Count = 0 Then
                ' 補助科目がない
                If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
                Return 1
            End If

        Catch ex As Exception
            'エラー時の処理
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' 失敗したとき
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            ' Errors are shown in a message box and reported as -1; the connection is closed first
            ' if it had been opened.
            Return -1
        End Try
        If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Return 0
    End Function

    '　相手先マスタ作成
    Public Function fnApp_CreateAiteTable(ByVal kaiinnNo As String, ByVal kaiinnSno As String, ByVal MKamokuCD As String, ByRef tbAitesali As DataTable) As Integer
        ' Loads the partner master rows for one member and account into tbAitesali, ordered by
        ' partner code; returns 0 with rows, 1 with none and -1 on any error, without showing a
        ' message. The member number and sub-number come from the arguments, while the code
        ' mapping below reads objKaiinn.Div.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim daAccess As New OleDbDataAdapter
        Dim dsAccess As New DataSet("相手先")
        Dim ssql As String

        tbAitesali = New DataTable
        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        ssql = "Select "
        ssql = ssql & "KAIINN_NO,"
        ssql = ssql & "KAIINN_SNO,"
        ssql = ssql & "KAMOKU_CD,"
        ssql = ssql & "AITESAKI_CD,"
        ssql = ssql & "AITESAKI_NAME,"
        ssql = ssql & "KAMOKU_KISYUZAN,"
        ssql = ssql & "BIKOU"
        ssql = ssql & " From MST_AITESAKI "
        Dim prm As New List(Of Object)
        ssql = ssql & " Where KAIINN_NO = ?"
        prm.Add(kaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(kaiinnSno)
        ' When objKaiinn.Div is 1 and the code starts with 56 or 35, partners are looked up under
        ' the 55 range instead. Example: "5603" becomes KAMOKU_CD "5503", while "3500" ends in 00
        ' and takes every code from 5500 to 5599. Any other code is matched as given.
        If objKaiinn.Div = 1 And ((Left(MKamokuCD, 2)) = "56" Or (Left(MKamokuCD, 2) = "35")) Then
            If Right(MKamokuCD, 2) = "00" Then
                ' The range bounds are numeric literals in the text, so this branch adds no
                ' parameter and prm keeps only the two member values.
                ssql = ssql & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
            Else
                ssql = ssql & " And KAMOKU_CD = ?"
                prm.Add("55" & Right(MKamokuCD, 2))
            End If
        Else
            ssql = ssql & " And KAMOKU_CD = ?"
            prm.Add(MKamokuCD)
        End If
        ssql = ssql & " Order by AITESAKI_CD"
        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            daAccess.SelectCommand = cmdDB

            dsAccess.Clear()
            daAccess.Fill(dsAccess, "相手先")
            tbAitesali = dsAccess.Tables("相手先")
            If tbAitesali.Rows.Count = 0 Then
                ' データがない時
                If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
                Return 1
            End If
        Catch ex As Exception
            ' 失敗したとき
            fnApp_CreateAiteTable = -1
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Exit Function
        End Try
        ' On the normal path the result is 0 and the connection is closed after the table has been
        ' handed back.
        fnApp_CreateAiteTable = 0
        cnAccess.Close()
    End Function

    'テキストボックスKeyPressイベント
    'mode = 0 : 数値　mode = 1 : 日付
    Public Function fnAppChkTextBox(ByVal txtControl As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal textLength As Integer, ByVal mode As Integer) As Integer

        ' Backspace and Enter are accepted before every other check, so they work even when the
        ' text is at its maximum length, and no selection is removed for them.
        If e.KeyChar = vbBack Or e.KeyChar = ControlChars.Cr Then
            Return 0
        End If
        ' mode 0 accepts digits only; any other mode value also allows "/", which is the date
        ' form. A rejected key sets e.Handled so the character never reaches the box, and -1 is
        ' returned.
        If mode = 0 Then
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
            Else
                e.Handled = True
                Return -1
            End If
        Else
            ' VB evaluates And before Or, so this reads as (digit) Or "/".
            If e.KeyChar >= "0" And e.KeyChar <= "9" Or e.KeyChar = "/" Then
            Else
                e.Handled = True
                Return -1
            End If
        End If

        '反転選択している文字を消す
        If txtControl.SelectedText <> "" Then
            txtControl.SelectedText = ""
        End If

        '設定された文字数に達しているとき
        If Len(txtControl.Text) >= textLength Then
            e.Handled = True
            Return -1
        Else
            Return 0
        End If
    End Function

    '相手先
    Public Function fnApp_AiteZenZan(ByVal MKamokuCD As String, ByVal AitesakiCD As String, ByVal udate As String, ByVal kisyubi As String, ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, ByRef ulzangaku As Decimal, ByVal NendoKubun As Integer) As Integer
        ' Computes one partner's balance for an account as carried into udate: the partner's
        ' opening balance plus or minus the debit and credit journal totals dated before udate,
        ' returned through the three ByRef outputs. It loads the account into objKamoku first,
        ' then runs three queries on one connection, closing it after each because Open on a
        ' connection that is already open throws. Returns 0 on success and -1 if the account
        ' lookup fails or any query throws.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim ikasikei As Decimal = 0
        Dim ikarikei As Decimal = 0
        Dim izen As Decimal = 0
        Dim ret As Integer


        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ' This call must succeed before the queries, because Yobi1 and ZanKubun are read from
        ' objKamoku afterwards; a missing account (1) and an error (-1) both end the function with
        ' -1.
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, MKamokuCD)
        If ret <> 0 Then
            Return -1
        End If

        ' 相手先情報取得
        Dim prm As New List(Of Object)
        ssql = ""
        ssql = ssql & "Select "
        ssql = ssql & "KAIINN_NO,"
        ssql = ssql & "KAIINN_SNO,"
        ssql = ssql & "KAMOKU_CD,"
        ssql = ssql & "AITESAKI_CD,"
        ssql = ssql & "AITESAKI_NAME,"
        ssql = ssql & "KUBUN,"
        ssql = ssql & "KAMOKU_KISYUZAN"
        ssql = ssql & " From MST_AITESAKI "
        ssql = ssql & " Where KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ssql = ssql & " And AITESAKI_CD = ?"
        prm.Add(AitesakiCD)
        ' Same 55-range substitution as in fnApp_CreateAiteTable; the journal sums further down
        ' match MKamokuCD as given, without it.
        If objKaiinn.Div = 1 And ((Left(MKamokuCD, 2)) = "56" Or (Left(MKamokuCD, 2) = "35")) Then
            If Right(MKamokuCD, 2) = "00" Then
                ssql = ssql & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
            Else
                ssql = ssql & " And KAMOKU_CD = ?"
                prm.Add("55" & Right(MKamokuCD, 2))
            End If
        Else
            ssql = ssql & " And KAMOKU_CD = ?"
            prm.Add(MKamokuCD)
        End If

        ' Any exception in this block shows its message and returns -1; the ByRef outputs are
        ' assigned only at the end, so they are left untouched on that path.
        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            ' Only the first row returned is read; if several partner rows match, as the 5500 to
            ' 5599 range case allows, the others are ignored.
            drAccess = cmdDB.ExecuteReader()
            ' The partner's opening balance is ignored when the account's Yobi1 is 2 and
            ' NendoKubun is 1. The date floor below is added only when NendoKubun is also 1.
            If drAccess.Read() = False Or (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
                ' データがない時
                izen = 0
            Else
                izen = common.NCK(drAccess("KAMOKU_KISYUZAN").ToString, "0")
            End If
            ' The connection is closed here so that the debit query below can open it again.
            cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' 借方合計金額算出
        prm = New List(Of Object)
        ssql = ""
        ' SUM without GROUP BY still returns one row when nothing matches, with a null value; that
        ' value is read as text and passed to common.NCK together with "0".
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ' The upper bound is strict, so entries dated on udate itself are excluded and the totals
        ' stop at the day before.
        ssql = ssql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        ' The lower bound kisyubi is added only in the case in which the opening balance was
        ' zeroed above, so the totals then count only entries from kisyubi onward.
        If (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
            ssql = ssql & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If
        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ' Debit totals match the 4-digit code in KARI_MKAMOKU_CD together with the partner code;
        ' the credit query below is built the same way but matches KASI_MKAMOKU_CD.
        ssql = ssql & " And KARI_MKAMOKU_CD = ?"
        prm.Add(MKamokuCD)
        ssql = ssql & " And AITESAKI_CD = ?"
        prm.Add(AitesakiCD)

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                ikarikei = 0
            Else
                ikarikei = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' 貸方合計金額算出
        prm = New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        If (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
            ssql = ssql & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If
        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ssql = ssql & " And KASI_MKAMOKU_CD = ?"
        prm.Add(MKamokuCD)
        ssql = ssql & " And AITESAKI_CD = ?"
        prm.Add(AitesakiCD)

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                ikasikei = 0
            Else
                ikasikei = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' ZanKubun 0 adds debits and subtracts credits, and any other value does the reverse.
        ' Example: opening 1000, debits 300 and credits 200 give 1100 when ZanKubun is 0 and 900
        ' otherwise.
        If objKamoku.ZanKubun = 0 Then
            ulzangaku = izen + ikarikei - ikasikei
        Else
            ulzangaku = izen - ikarikei + ikasikei
        End If
        ulkarikei = ikarikei
        ulkasikei = ikasikei

        Return 0
    End Function

    '前月残
    Public Function fnApp_ZenZan(ByVal SNo As String, _
    ByVal kamokucd As String, ByVal udate As String, _
    ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, ByRef ulzangaku As Decimal, ByVal imode As Integer) As Integer

        ' Computes an account's balance carried into udate for member sub-number SNo: the
        ' account's opening balance from objKamoku, plus or minus the debit and credit journal
        ' totals dated before udate. imode 1 totals every journal row whose 2-digit account code
        ' agrees, and any other value totals by the exact 4-digit code. Returns 0 on success and
        ' -1 when no member is loaded, the account is not found or a query throws.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim kcd As String = ""
        Dim ikasikei As Decimal = 0
        Dim ikarikei As Decimal = 0
        Dim izen As Decimal = 0
        Dim ret As Integer

        ' objKaiinn is checked here because every query below reads KaiinnNo from it.
        If objKaiinn Is Nothing Then
            Return -1
        End If

        'コード取得
        If (Len(Trim(kamokucd))) > 2 Then
            kcd = Trim(kamokucd)
        Else
            kcd = Trim(kamokucd) & "00"
        End If


        ' 科目情報取得
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, SNo, kcd)
        If ret <> 0 Then
            Return -1
        End If

        '  残高
        izen = objKamoku.Kisyuzan
        ' 借方合計金額算出
        Dim prm As New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        ' imode 1 matches the two characters taken from kamokucd as passed; otherwise the padded
        ' 4-digit kcd is matched.
        If imode = 1 Then
            ssql = ssql & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            ssql = ssql & " And KARI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        Try
            ' The connection string is set once here; the credit query below reopens the same
            ' connection object after this block has closed it.
            cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                ikarikei = 0
            Else
                ikarikei = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' 貸方合計金額算出
        prm = New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        If imode = 1 Then
            ssql = ssql & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            ssql = ssql & " And KASI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                ikasikei = 0
            Else
                ikasikei = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' Same sign rule as in fnApp_AiteZenZan: with ZanKubun 0, debits raise the balance and
        ' credits lower it.
        If objKamoku.ZanKubun = 0 Then
            ulzangaku = izen + ikarikei - ikasikei
        Else
            ulzangaku = izen - ikarikei + ikasikei
        End If
        ulkarikei = ikarikei
        ulkasikei = ikasikei

        Return 0
    End Function

    '前月残　会計年度指定
    Public Function fnApp_ZenZan2(ByVal SNo As String, _
    ByVal kamokucd As String, ByVal udate As String, ByVal kisyubi As String, _
    ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, ByRef ulzangaku As Decimal, ByVal imode As Integer, _
    ByVal NendoKubun As Integer) As Integer

        ' Same balance calculation as fnApp_ZenZan with one extra case: when NendoKubun is 1 and
        ' the account's Yobi1 is 2, the opening balance is taken as 0 and both journal totals
        ' count only entries from kisyubi up to the day before udate. In every other case kisyubi
        ' is ignored and the result equals fnApp_ZenZan's.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim kcd As String = ""
        Dim ikasikei As Decimal = 0
        Dim ikarikei As Decimal = 0
        Dim izen As Decimal = 0
        Dim ret As Integer

        If objKaiinn Is Nothing Then
            Return -1
        End If

        'コード取得
        If (Len(Trim(kamokucd))) > 2 Then
            kcd = Trim(kamokucd)
        Else
            kcd = Trim(kamokucd) & "00"
        End If


        ' 科目情報取得
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, SNo, kcd)
        If ret <> 0 Then
            Return -1
        End If

        '  残高
        If (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
            izen = 0
        Else
            izen = objKamoku.Kisyuzan
        End If


        ' 借方合計金額算出
        Dim prm As New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        ' The same condition is tested again for each query; nothing in between changes objKamoku,
        ' so both queries get the same bounds.
        If (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
            ssql = ssql & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        If imode = 1 Then
            ssql = ssql & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            ssql = ssql & " And KARI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        Try
            cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                ikarikei = 0
            Else
                ikarikei = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' 貸方合計金額算出
        prm = New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE < ?"
        prm.Add(udate)
        If (NendoKubun = 1 And objKamoku.Yobi1 = 2) Then
            ssql = ssql & " And DENPYO_DATE >= ?"
            prm.Add(kisyubi)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(SNo)
        If imode = 1 Then
            ssql = ssql & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kamokucd, 2))
        Else
            ssql = ssql & " And KASI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                ikasikei = 0
            Else
                ikasikei = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        If objKamoku.ZanKubun = 0 Then
            ulzangaku = izen + ikarikei - ikasikei
        Else
            ulzangaku = izen - ikarikei + ikasikei
        End If
        ulkarikei = ikarikei
        ulkasikei = ikasikei

        Return 0
    End Function

    '
    '前計年間取得（会計年度）
    '
    ' 内容 : DAT_SIWAKEから指定された年の期首から期末までの『科目の借方合計額』『科目の貸方合計額』を求める。
    '
    ' 引数 : ByVal kamokucd : 科目コード
    ' 　　　 uNen         : 会計年度（年）
    '       ulkarikei      : 科目の借方合計額・・・・・出力
    '       ulkasikei      : 科目の貸方合計額・・・・・出力
    '       iid         : 0=勘定コード(4ケタ)で求める, 1=勘定コード(2ケタ)で求める
    '
    ' 戻り値 : 0 成功
    '     : 0以外 失敗
    '
    Public Function fnApp_ZenKeiNenkan(ByVal kamokucd As String, ByVal uNen As Integer, _
                                       ByRef ulKariKei As Decimal, _
                                       ByRef ulKasiKei As Decimal, _
                                       Optional ByVal iid As Integer = 0) As Integer
        ' Sums an account's debit and credit journal amounts over the whole fiscal year that
        ' starts in uNen, for the current member and sub-number. The year runs from uNen plus the
        ' member's mmdd start up to the day before the same date one year later. The outputs are
        ' zeroed first and assigned only at the end, so on any failure the caller sees 0 and 0
        ' together with -1.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim ret As Integer
        Dim kcd As String
        Dim kariKing As Decimal = 0
        Dim kasiKing As Decimal = 0

        '初期化
        ulKariKei = 0
        ulKasiKei = 0

        If objKaiinn Is Nothing Then
            fnApp_ZenKeiNenkan = -1
            Exit Function
        End If

        'コード取得
        If (Len(Trim(kamokucd))) > 2 Then
            kcd = Trim(kamokucd)
        Else
            kcd = Trim(kamokucd) & "00"
        End If

        ' 科目情報取得
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, kamokucd)
        If ret <> 0 Then
            fnApp_ZenKeiNenkan = -1
            Exit Function
        End If

        Dim NendoST As String   '年度期首日
        Dim NendoEn As String   '年度期末日
        ' Example: uNen 2023 with Kisyunbi "0401" gives NendoST "20230401" and NendoEn "20240331";
        ' with "0101" the range is "20230101" to "20231231".
        NendoST = Format(uNen, "0000") & Format(objKaiinn.Kisyunbi, "0000")
        NendoEn = fnApp_KaikeiLastDate(uNen)


        ' 借方
        Dim prm As New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE >= ?"
        prm.Add(NendoST)
        ssql = ssql & " And DENPYO_DATE <= ?"
        prm.Add(NendoEn)

        ' iid 1 sums by the 2-digit code taken from kcd, which covers every journal row filed
        ' under those two digits; any other value sums by the exact 4-digit code.
        If (iid = 1) Then
            ssql = ssql & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kcd, 2))
        Else
            ssql = ssql & " And KARI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                kariKing = 0
            Else
                kariKing = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()

            fnApp_ZenKeiNenkan = -1
            Exit Function
        End Try

        ' 貸方
        prm = New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ssql = ssql & " Where DENPYO_DATE >= ?"
        prm.Add(NendoST)
        ssql = ssql & " And DENPYO_DATE <= ?"
        prm.Add(NendoEn)

        If (iid = 1) Then
            ssql = ssql & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kcd, 2))
        Else
            ssql = ssql & " And KASI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                kasiKing = 0
            Else
                kasiKing = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()

            fnApp_ZenKeiNenkan = -1
            Exit Function
        End Try

        ulKariKei = kariKing
        ulKasiKei = kasiKing

        fnApp_ZenKeiNenkan = 0
    End Function


    '前計　科目の借方合計額と科目の貸方合計額を求める（開始日・終了日指定）
    Public Function fnApp_ZenKei2(ByVal kamokucd As String, ByVal uNen As Integer, ByVal uTuki As Integer, _
    ByVal fromDate As String, ByVal toDate As String, _
    ByRef ulKariKei As Decimal, ByRef ulKasiKei As Decimal, ByVal imode As Integer, Optional ByVal iid As Integer = 0) As Integer

        ' Sums an account's debit and credit amounts for accounting month uTuki of uNen, narrowed
        ' to fromDate and toDate when those fall inside that month. imode 1 uses the month start,
        ' possibly raised to fromDate, as the lower bound; any other imode uses fromDate itself.
        ' The upper bound is always the month end, possibly lowered to toDate. fromDate and toDate
        ' must be 8-digit yyyymmdd strings, because they are cut apart and converted with CInt and
        ' CLng outside any Try.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim ret As Integer
        Dim SDate As String
        Dim EDate As String
        Dim kcd As String
        Dim kariKing As Decimal = 0
        Dim kasiKing As Decimal = 0
        Dim nendo As Integer
        Dim Tuki As Integer
        Dim Hi As Integer

        '初期化
        ulKariKei = 0
        ulKasiKei = 0

        If objKaiinn Is Nothing Then
            fnApp_ZenKei2 = -1
            Exit Function
        End If

        'コード取得
        If (Len(Trim(kamokucd))) > 2 Then
            kcd = Trim(kamokucd)
        Else
            kcd = Trim(kamokucd) & "00"
        End If

        ' 科目情報取得
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, kamokucd)
        If ret <> 0 Then
            fnApp_ZenKei2 = -1
            Exit Function
        End If

        ' Accounting months start on the member's start day: with Kisyunbi "0421", uNen 2023 and
        ' uTuki 5, SDate is "20230521" and EDate from fnApp_TukiLastDate is "20230620".
        SDate = Format(uNen, "0000") & Format(uTuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        EDate = fnApp_TukiLastDate(uNen, uTuki)

        '前計X6年3月　月をスタート時点とする
        nendo = CInt(Left(fromDate, 4))
        Tuki = CInt(Mid(fromDate, 5, 2))
        Hi = CInt(Right(fromDate, 2))
        ' fromDate is mapped to the accounting month it belongs to; only that month number is
        ' compared with uTuki, not the year.
        Tuki = fnApp_KaikeiTuki(nendo, Tuki, Hi)

        If (uTuki = Tuki) Then
            ' Narrowing only moves SDate later. Example with Kisyunbi "0401" and uTuki 5: SDate is
            ' "20230501", and fromDate "20230510" lies in month 5 and is later, so SDate becomes
            ' "20230510".
            If CLng(fromDate) > CLng(SDate) Then
                SDate = fromDate
            End If
        End If

        nendo = CInt(Left(toDate, 4))
        Tuki = CInt(Mid(toDate, 5, 2))
        Hi = CInt(Right(toDate, 2))
        Tuki = fnApp_KaikeiTuki(nendo, Tuki, Hi)

        If (uTuki = Tuki) Then
            ' Likewise EDate only moves earlier: toDate "20230520" turns "20230531" into
            ' "20230520", while a toDate in another accounting month leaves the month end in
            ' place.
            If CLng(toDate) < CLng(EDate) Then
                EDate = toDate
            End If
        End If

        ' 借方
        Dim prm As New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        ' Both branches produce the same SQL text and differ only in the bound lower value, so the
        ' count and order of ? marks stay the same.
        If (imode = 1) Then
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(SDate)
        Else
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate)
        End If

        ssql = ssql & " And DENPYO_DATE <= ?"
        prm.Add(EDate)

        If (iid = 1) Then
            ssql = ssql & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kcd, 2))

        Else
            ssql = ssql & " And KARI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)

        ' The connection string is set after the date arithmetic, so a conversion error from
        ' fromDate or toDate above is raised before any database access.
        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                kariKing = 0
            Else
                kariKing = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()

            fnApp_ZenKei2 = -1
            Exit Function
        End Try

        ' 貸方
        prm = New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        If (imode = 1) Then
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(SDate)
        Else
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(fromDate)
        End If
        ssql = ssql & " And DENPYO_DATE <= ?"
        prm.Add(EDate)

        If (iid = 1) Then
            ssql = ssql & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kcd, 2))
        Else
            ssql = ssql & " And KASI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                kasiKing = 0
            Else
                kasiKing = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()

            fnApp_ZenKei2 = -1
            Exit Function
        End Try

        ulKariKei = kariKing
        ulKasiKei = kasiKing

        fnApp_ZenKei2 = 0
    End Function

    '前計　科目の借方合計額と科目の貸方合計額を求める（相手先指定）
    Public Function fnAPP_ZenKei3(ByVal kamokucd As String, ByVal uNen As Integer, ByVal uTuki As Integer, _
    ByVal aitecd As String, _
    ByRef ulkarikei As Decimal, ByRef ulkasikei As Decimal, ByVal imode As Integer, _
    Optional ByVal iid As Integer = 0) As Integer

        ' Sums an account's debit and credit amounts for one partner code, either for accounting
        ' month uTuki (imode 1) or for the whole fiscal year starting in uNen (any other imode).
        ' Both ranges are computed up front and the chosen pair is bound in both queries. The
        ' outputs start at 0 and are set only when both queries succeed; the result is 0 or -1.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim ret As Integer
        Dim SDate As String
        Dim TDate As String
        Dim kcd As String
        Dim kariKing As Decimal = 0
        Dim kasiKing As Decimal = 0
        Dim fdate As String
        Dim edate As String

        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        '初期化
        ulkarikei = 0
        ulkasikei = 0

        'コード取得
        If (Len(Trim(kamokucd))) > 2 Then
            kcd = Trim(kamokucd)
        Else
            kcd = Trim(kamokucd) & "00"
        End If

        ' 科目情報取得
        ret = fnApp_GetKamokuInfo(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, kcd)
        If ret <> 0 Then
            fnAPP_ZenKei3 = -1
            Exit Function
        End If

        ' Example with Kisyunbi "0401", uNen 2023 and uTuki 6: the year range is "20230401" to
        ' "20240331" and the month range is "20230601" to "20230630".
        SDate = Format(uNen, "0000") & Format(objKaiinn.Kisyunbi, "0000")
        TDate = fnApp_KaikeiLastDate(uNen)

        fdate = Format(uNen, "0000") & Format(uTuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        edate = fnApp_TukiLastDate(uNen, uTuki)

        ' 借方
        Dim prm As New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        If (imode = 1) Then '月
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(fdate)
            ssql = ssql & " And DENPYO_DATE <= ?"
            prm.Add(edate)
        Else
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(SDate)
            ssql = ssql & " And DENPYO_DATE <= ?"
            prm.Add(TDate)
        End If

        If (iid = 1) Then
            ssql = ssql & " And KARI_KAMOKU_CD = ?"
            prm.Add(Left(kcd, 2))
        Else
            ssql = ssql & " And KARI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ' The partner filter is the last ? in the text, so its value is added to prm last to keep
        ' the binding order.
        ssql = ssql & " And AITESAKI_CD = ?"
        prm.Add(aitecd)
        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                kariKing = 0
            Else
                kariKing = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()

            fnAPP_ZenKei3 = -1
            Exit Function
        End Try

        ' 貸方
        prm = New List(Of Object)
        ssql = ""
        ssql = ssql & "Select SUM(DENPYO_KINGAKU) as KINGAKU From DAT_SIWAKE"
        If (imode = 1) Then
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(fdate)
            ssql = ssql & " And DENPYO_DATE <= ?"
            prm.Add(edate)
        Else
            ssql = ssql & " Where DENPYO_DATE >= ?"
            prm.Add(SDate)
            ssql = ssql & " And DENPYO_DATE <= ?"
            prm.Add(TDate)
        End If

        If (iid = 1) Then
            ssql = ssql & " And KASI_KAMOKU_CD = ?"
            prm.Add(Left(kcd, 2))
        Else
            ssql = ssql & " And KASI_MKAMOKU_CD = ?"
            prm.Add(kcd)
        End If

        ssql = ssql & " And KAIINN_NO = ?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(objKaiinn.KaiinnSno)
        ssql = ssql & " And AITESAKI_CD = ?"
        prm.Add(aitecd)
        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()
            If drAccess.Read() = False Then
                ' データがない時
                kasiKing = 0
            Else
                kasiKing = common.NCK(drAccess("KINGAKU").ToString, "0")
            End If
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()

            fnAPP_ZenKei3 = -1
            Exit Function
        End Try

        ulkarikei = kariKing
        ulkasikei = kasiKing

        fnAPP_ZenKei3 = 0
    End Function

    '月末日
    Public Function fnApp_TukiLastDate(ByVal nen As Integer, ByVal tuki As Integer) As String
        ' Returns, as yyyymmdd, the last day of the accounting month that starts on the member's
        ' start day in month tuki of nen: one month after that start, minus one day.
        Dim WK As Date
        Dim pday As String
        Dim YYYYMMDD As String
        ' Only the day part of Kisyunbi is used, and that day must exist in the given month
        ' because DateAdd converts pday to a Date. Example: Kisyunbi "0401" with 2023 and 2 gives
        ' "20230228"; with "0421" and month 5 the start is 2023/05/21 and the result is
        ' "20230620".
        pday = Format(nen, "0000") & "/" & Format(tuki, "00") & "/" & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        WK = DateAdd(DateInterval.Month, 1, pday)
        WK = DateAdd(DateInterval.Day, -1, WK)
        YYYYMMDD = Format(Year(WK), "0000") & Format(Month(WK), "00") & Format(Microsoft.VisualBasic.DateAndTime.Day(WK), "00")
        Return YYYYMMDD
    End Function

    '計算した日付の「年」を返す
    Public Function fnApp_KaikeiNen(ByVal nen As Integer, ByVal tuki As Integer, ByVal hi As Integer) As Integer
        ' Returns the year of the accounting month that contains the date nen/tuki/hi, where each
        ' accounting month starts on the member's start day. The date is compared as a yyyymmdd
        ' number with the start of the period that begins in the same calendar month (ddate) and
        ' with that period's end (ldate); a date before ddate belongs to the previous period, so
        ' the year is read one month back.
        Dim WK As Date
        Dim ret As Integer
        Dim YYYYMMDD As String
        Dim tdate As Long
        Dim ddate As Long
        Dim ldate As Long
        tdate = CLng(Format(nen, "0000") & Format(tuki, "00") & Format(hi, "00"))
        YYYYMMDD = Format(nen, "0000") & "/" & Format(tuki, "00") & "/" & Format(hi, "00")
        ddate = CLng(Format(nen, "0000") & Format(tuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2))
        ' ldate comes from fnApp_TukiLastDate for the same month, so both bounds share the
        ' member's start day.
        ldate = CLng(fnApp_TukiLastDate(nen, tuki))
        ' Example with Kisyunbi "0421": 2024/01/10 is before 20240121, so one month back gives
        ' 2023/12/10 and the result is 2023; 2024/01/25 lies inside the January period and returns
        ' 2024.
        If tdate < ddate Then
            WK = DateAdd(DateInterval.Month, -1, CDate(YYYYMMDD))
            ret = Year(WK)
        ElseIf tdate <= ldate Then
            ret = nen
        Else
            WK = DateAdd(DateInterval.Month, 1, CDate(YYYYMMDD))
            ret = Year(WK)
        End If
        Return ret
    End Function

    '計算した日付の「月」を返す
    Public Function fnApp_KaikeiTuki(ByVal nen As Integer, ByVal tuki As Integer, ByVal hi As Integer) As Integer
        ' Same comparison as fnApp_KaikeiNen, returning the month instead of the year.
        Dim WK As Date
        Dim ret As Integer
        Dim YYYYMMDD As String
        Dim tdate As Long
        Dim ddate As Long
        Dim ldate As Long
        tdate = CLng(Format(nen, "0000") & Format(tuki, "00") & Format(hi, "00"))
        ' tuki and hi must form a real date, because CDate converts this string on the paths that
        ' shift by a month.
        YYYYMMDD = Format(nen, "0000") & "/" & Format(tuki, "00") & "/" & Format(hi, "00")
        ddate = CLng(Format(nen, "0000") & Format(tuki, "00") & Right(Format(objKaiinn.Kisyunbi, "0000"), 2))
        ldate = CLng(fnApp_TukiLastDate(nen, tuki))
        ' Example with Kisyunbi "0421": 2023/05/10 is before 20230521, so the month is 4;
        ' 2023/05/25 lies inside 20230521 to 20230620, so the month is 5. With a start day of 01,
        ' every date stays in its own calendar month.
        If tdate < ddate Then
            WK = DateAdd(DateInterval.Month, -1, CDate(YYYYMMDD))
            ret = Month(WK)
        ElseIf tdate <= ldate Then
            ret = tuki
        Else
            WK = DateAdd(DateInterval.Month, 1, CDate(YYYYMMDD))
            ret = Month(WK)
        End If
        Return ret
    End Function

    '
    '機能 : 会員情報を取得する
    '
    '返り値:  0 = 正常,  1 = データがない,-1 = 異常終了
    '
    '機能説明 : 引数より受け取った会員コードより会員マスタを参照し
    '           会員マスタ情報を返す
    '
    Public Function fnApp_GetKaiinnInfo(ByVal kaiinnNo As String, _
                                ByVal kaiinnSno As String) As Integer
        ' Reads one member row and copies its columns onto objKaiinn, which must already hold an
        ' instance. Returns 0 when a row was copied, 1 when none matched and -1 on an error, which
        ' is also shown in a message box.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim drAccess As OleDbDataReader
        Dim ssql As String

        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ssql = ""
        ssql = ssql & "Select "
        ssql = ssql & "KAIINN_NO,"
        ssql = ssql & "KAIINN_SNO,"
        ssql = ssql & "KAIINN_DIV,"
        ssql = ssql & "KAIINN_OUT,"
        ssql = ssql & "KAIINN_NAME,"
        ssql = ssql & "KAIINN_ADD1,"
        ssql = ssql & "KAIINN_ADD2,"
        ssql = ssql & "KAIINN_SYOUGOU,"
        ssql = ssql & "KAIINN_NEN,"
        ssql = ssql & "KAIINN_KISYUBI,"
        ssql = ssql & "KAIINN_MAILK,"
        ssql = ssql & "KAIINN_MAILJ,"
        ssql = ssql & "KAIINN_ZEIKUBUN,"
        ssql = ssql & "KAIINN_ZEI_LOCK"
        ssql = ssql & " From MST_KAIINN"

        Dim prm As New List(Of Object)
        ' When both arguments are empty, the first row with KAIINN_NO below 999998 is used; no
        ' ORDER BY is given, so which row comes first depends on the order the database returns.
        If kaiinnNo = "" And kaiinnSno = "" Then
            '会員登録前
            ssql = ssql & " Where KAIINN_NO < " & "999998"
        Else
            '通常
            ssql = ssql & " Where KAIINN_NO = ?"
            prm.Add(kaiinnNo)
            ssql = ssql & " And KAIINN_SNO = ?"
            prm.Add(kaiinnSno)
        End If

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()

            ' Only the first row is read; when the empty-key case matches several members, the
            ' rest are ignored.
            If drAccess.Read() = False Then
                'データがない
                fnApp_GetKaiinnInfo = 1
                cnAccess.Close()
                Exit Function
            End If

            ' KaiinnNo is normalised to five digits, so 123 read from the table is stored as
            ' "00123"; later queries bind this string.
            objKaiinn.KaiinnNo = Format(CLng(common.NCK(drAccess("KAIINN_NO").ToString, "0")), "00000")
            objKaiinn.KaiinnSno = common.NCK(drAccess("KAIINN_SNO").ToString, "0")
            objKaiinn.Div = CInt(common.NCK(drAccess("KAIINN_DIV").ToString, "0"))
            objKaiinn.Out = CInt(common.NCK(drAccess("KAIINN_OUT").ToString, "0"))
            objKaiinn.Name = common.NCK(drAccess("KAIINN_NAME").ToString, "")
            objKaiinn.Add1 = common.NCK(drAccess("KAIINN_ADD1").ToString, "")
            objKaiinn.Add2 = common.NCK(drAccess("KAIINN_ADD2").ToString, "")
            objKaiinn.Syougou = common.NCK(drAccess("KAIINN_SYOUGOU").ToString, "")
            objKaiinn.Nen = Format(CInt(common.NCK(drAccess("KAIINN_NEN").ToString, "0")), "0000")
            ' Kisyunbi is kept as a 4-digit mmdd string, so 401 becomes "0401"; the date helpers
            ' take its first two characters as the month and its last two as the day.
            objKaiinn.Kisyunbi = Format(CInt(common.NCK(drAccess("KAIINN_KISYUBI").ToString, "0")), "0000")
            objKaiinn.Mailk = common.NCK(drAccess("KAIINN_MAILK").ToString, "")
            objKaiinn.Mailj = common.NCK(drAccess("KAIINN_MAILJ").ToString, "")
            objKaiinn.Zeikubun = CInt(common.NCK(drAccess("KAIINN_ZEIKUBUN").ToString, "0"))
            objKaiinn.Zeilock = CInt(common.NCK(drAccess("KAIINN_ZEI_LOCK").ToString, "0"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            fnApp_GetKaiinnInfo = -1
            Exit Function
        End Try

        cnAccess.Close()
        fnApp_GetKaiinnInfo = 0
    End Function

    '
    '機能 : 科目情報を取得する
    '引数 : ukcd    : 科目コード
    '返り値:  0 = 正常,  1 = データがない,-1 = 異常終了
    '機能説明 : 科目情報を取得する
    '
    Public Function fnApp_GetKamokuInfo(ByVal umcd As String, ByVal umsb As String, ByVal ukcd As String) As Integer
        ' Looks up one account row by member number, sub-number and 4-digit code, limited to rows
        ' with KAMOKU_YOBI5 = 0, and copies every selected column onto objKamoku. Short codes are
        ' padded as elsewhere, so "12" is searched as "1200". Returns 0 on success, 1 when no row
        ' matches, leaving objKamoku as it was, and -1 on error without any message.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim daAccess As New OleDbDataAdapter
        Dim dsAccess As New DataSet("科目マスタ")
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim kcd As String
        If (Len(Trim(ukcd))) > 2 Then
            kcd = Trim(ukcd)
        Else
            kcd = Trim(ukcd) & "00"
        End If

        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ssql = ""
        ssql = ssql & "Select "
        ssql = ssql & "KAIINN_NO,"
        ssql = ssql & "KAIINN_SNO,"
        ssql = ssql & "MKAMOKU_CD,"
        ssql = ssql & "KAMOKU_CD,"
        ssql = ssql & "HOJYO_CD,"
        ssql = ssql & "KAMOKU_NAME,"
        ssql = ssql & "KAMOKU_ZAN,"
        ssql = ssql & "KAMOKU_HOJYO,"
        ssql = ssql & "KAMOKU_KISYUZAN,"
        ssql = ssql & "KAMOKU_INPGNO,"
        ssql = ssql & "KAMOKU_TAIGNO,"
        ssql = ssql & "KAMOKU_SONGNO,"
        ssql = ssql & "KAMOKU_SYUGNO,"
        ssql = ssql & "KAMOKU_INPNAME,"
        ssql = ssql & "KAMOKU_TAINAME,"
        ssql = ssql & "KAMOKU_SONNAME,"
        ssql = ssql & "KAMOKU_SYUNAME,"
        ssql = ssql & "KAMOKU_YOBI1,"
        ssql = ssql & "KAMOKU_YOBI2,"
        ssql = ssql & "KAMOKU_YOBI3,"
        ssql = ssql & "KAMOKU_YOBI4,"
        ssql = ssql & "KAMOKU_YOBI5,"
        ssql = ssql & "KAMOKU_ZEIKUBUN"
        ssql = ssql & " From MST_KAMOKU "
        Dim prm As New List(Of Object)
        ssql = ssql & " Where KAIINN_NO = ?"
        prm.Add(umcd)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(umsb)
        ssql = ssql & " And MKAMOKU_CD = ?"
        prm.Add(kcd)
        ssql = ssql & " And KAMOKU_YOBI5 = " & "0"

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()

            If drAccess.Read() = False Then
                ' データがない時
                fnApp_GetKamokuInfo = 1
                If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
                Exit Function
            End If

            ' Codes are stored at fixed widths: MKamoku_cd with four digits, Kamoku_cd and
            ' Hojyo_cd with two, so 5 in HOJYO_CD becomes "05".
            objKamoku.KaiinnNo = Format(CLng(common.NCK(drAccess("KAIINN_NO").ToString, "0")), "00000")
            objKamoku.KaiinnSno = common.NCK(drAccess("KAIINN_SNO").ToString, "0")
            objKamoku.MKamoku_cd = Format(CInt(common.NCK(drAccess("MKAMOKU_CD").ToString, "0")), "0000")
            objKamoku.Kamoku_cd = Format(CInt(common.NCK(drAccess("KAMOKU_CD").ToString, "0")), "00")
            objKamoku.Hojyo_cd = Format(CInt(common.NCK(drAccess("HOJYO_CD").ToString, "0")), "00")

            objKamoku.Kamoku_Name = common.NCK(drAccess("KAMOKU_NAME").ToString, "")
            ' ZanKubun decides the sign rule in the balance functions, and Kisyuzan is their
            ' opening balance.
            objKamoku.ZanKubun = CInt(common.NCK(drAccess("KAMOKU_ZAN").ToString, "0"))
            objKamoku.Hojyo = CInt(common.NCK(drAccess("KAMOKU_HOJYO").ToString, "0"))
            objKamoku.Kisyuzan = CDec(common.NCK(drAccess("KAMOKU_KISYUZAN").ToString, "0"))
            objKamoku.Inpgno = CInt(common.NCK(drAccess("KAMOKU_INPGNO").ToString, "0"))
            objKamoku.TaiGno = CInt(common.NCK(drAccess("KAMOKU_TAIGNO").ToString, "0"))
            objKamoku.SonGno = CInt(common.NCK(drAccess("KAMOKU_SONGNO").ToString, "0"))
            objKamoku.SyuGno = CInt(common.NCK(drAccess("KAMOKU_SYUGNO").ToString, "0"))
            objKamoku.InpName = common.NCK(drAccess("KAMOKU_INPNAME").ToString, "")
            objKamoku.TaiName = common.NCK(drAccess("KAMOKU_TAINAME").ToString, "")
            objKamoku.SonName = common.NCK(drAccess("KAMOKU_SONNAME").ToString, "")
            objKamoku.SyuName = common.NCK(drAccess("KAMOKU_SYUNAME").ToString, "")
            ' Yobi1 feeds the NendoKubun test in fnApp_AiteZenZan and fnApp_ZenZan2.
            objKamoku.Yobi1 = CInt(common.NCK(drAccess("KAMOKU_YOBI1").ToString, "0"))
            objKamoku.Yobi2 = CInt(common.NCK(drAccess("KAMOKU_YOBI2").ToString, "0"))
            objKamoku.Yobi3 = CInt(common.NCK(drAccess("KAMOKU_YOBI3").ToString, "0"))
            objKamoku.Yobi4 = CInt(common.NCK(drAccess("KAMOKU_YOBI4").ToString, "0"))
            objKamoku.Yobi5 = CInt(common.NCK(drAccess("KAMOKU_YOBI5").ToString, "0"))
            objKamoku.ZeiKubun = CInt(common.NCK(drAccess("KAMOKU_ZEIKUBUN").ToString, "0"))
        Catch ex As Exception
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            fnApp_GetKamokuInfo = -1
            Exit Function
        End Try

        fnApp_GetKamokuInfo = 0

        cnAccess.Close()
    End Function

    '
    '機能 : 科目情報を取得する
    '引数 : ukcd    : 科目コード
    '返り値:  0 = 正常,  1 = データがない,-1 = 異常終了
    '機能説明 : 科目情報を取得する ・・・ 親科目コードで親科目は含まない
    '
    Public Function fnApp_GetKamokuInfo_Not_Oyakamoku(ByVal umcd As String, ByVal umsb As String, ByVal ukcd As String) As Integer
        ' Same lookup and copy onto objKamoku as fnApp_GetKamokuInfo, except that rows with
        ' KAMOKU_HOJYO equal to 1 are excluded and, under the member condition below, a row with a
        ' blank name is reported as 1.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim daAccess As New OleDbDataAdapter
        Dim dsAccess As New DataSet("科目マスタ")
        Dim drAccess As OleDbDataReader
        Dim ssql As String
        Dim kcd As String
        If (Len(Trim(ukcd))) > 2 Then
            kcd = Trim(ukcd)
        Else
            kcd = Trim(ukcd) & "00"
        End If

        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ssql = ""
        ssql = ssql & "Select "
        ssql = ssql & "KAIINN_NO,"
        ssql = ssql & "KAIINN_SNO,"
        ssql = ssql & "MKAMOKU_CD,"
        ssql = ssql & "KAMOKU_CD,"
        ssql = ssql & "HOJYO_CD,"
        ssql = ssql & "KAMOKU_NAME,"
        ssql = ssql & "KAMOKU_ZAN,"
        ssql = ssql & "KAMOKU_HOJYO,"
        ssql = ssql & "KAMOKU_KISYUZAN,"
        ssql = ssql & "KAMOKU_INPGNO,"
        ssql = ssql & "KAMOKU_TAIGNO,"
        ssql = ssql & "KAMOKU_SONGNO,"
        ssql = ssql & "KAMOKU_SYUGNO,"
        ssql = ssql & "KAMOKU_INPNAME,"
        ssql = ssql & "KAMOKU_TAINAME,"
        ssql = ssql & "KAMOKU_SONNAME,"
        ssql = ssql & "KAMOKU_SYUNAME,"
        ssql = ssql & "KAMOKU_YOBI1,"
        ssql = ssql & "KAMOKU_YOBI2,"
        ssql = ssql & "KAMOKU_YOBI3,"
        ssql = ssql & "KAMOKU_YOBI4,"
        ssql = ssql & "KAMOKU_YOBI5,"
        ssql = ssql & "KAMOKU_ZEIKUBUN"
        ssql = ssql & " From MST_KAMOKU "
        Dim prm As New List(Of Object)
        ssql = ssql & " Where KAIINN_NO = ?"
        prm.Add(umcd)
        ssql = ssql & " And KAIINN_SNO = ?"
        prm.Add(umsb)
        ssql = ssql & " And MKAMOKU_CD = ?"
        prm.Add(kcd)
        ssql = ssql & " And KAMOKU_YOBI5 = " & "0"
        ' This condition is the only difference between this query and the one in
        ' fnApp_GetKamokuInfo.
        ssql = ssql & " And KAMOKU_HOJYO <>1"

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            drAccess = cmdDB.ExecuteReader()

            If drAccess.Read() = False Then
                ' データがない時
                If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
                fnApp_GetKamokuInfo_Not_Oyakamoku = 1
                Exit Function
            End If

            objKamoku.KaiinnNo = Format(CLng(common.NCK(drAccess("KAIINN_NO").ToString, "0")), "00000")
            objKamoku.KaiinnSno = common.NCK(drAccess("KAIINN_SNO").ToString, "0")
            objKamoku.MKamoku_cd = Format(CInt(common.NCK(drAccess("MKAMOKU_CD").ToString, "0")), "0000")
            objKamoku.Kamoku_cd = Format(CInt(common.NCK(drAccess("KAMOKU_CD").ToString, "0")), "00")
            objKamoku.Hojyo_cd = Format(CInt(common.NCK(drAccess("HOJYO_CD").ToString, "0")), "00")

            objKamoku.Kamoku_Name = common.NCK(drAccess("KAMOKU_NAME").ToString, "")
            objKamoku.ZanKubun = CInt(common.NCK(drAccess("KAMOKU_ZAN").ToString, "0"))
            objKamoku.Hojyo = CInt(common.NCK(drAccess("KAMOKU_HOJYO").ToString, "0"))
            objKamoku.Kisyuzan = CDec(common.NCK(drAccess("KAMOKU_KISYUZAN").ToString, "0"))
            objKamoku.Inpgno = CInt(common.NCK(drAccess("KAMOKU_INPGNO").ToString, "0"))
            objKamoku.TaiGno = CInt(common.NCK(drAccess("KAMOKU_TAIGNO").ToString, "0"))
            objKamoku.SonGno = CInt(common.NCK(drAccess("KAMOKU_SONGNO").ToString, "0"))
            objKamoku.SyuGno = CInt(common.NCK(drAccess("KAMOKU_SYUGNO").ToString, "0"))
            objKamoku.InpName = common.NCK(drAccess("KAMOKU_INPNAME").ToString, "")
            objKamoku.TaiName = common.NCK(drAccess("KAMOKU_TAINAME").ToString, "")
            objKamoku.SonName = common.NCK(drAccess("KAMOKU_SONNAME").ToString, "")
            objKamoku.SyuName = common.NCK(drAccess("KAMOKU_SYUNAME").ToString, "")
            objKamoku.Yobi1 = CInt(common.NCK(drAccess("KAMOKU_YOBI1").ToString, "0"))
            objKamoku.Yobi2 = CInt(common.NCK(drAccess("KAMOKU_YOBI2").ToString, "0"))
            objKamoku.Yobi3 = CInt(common.NCK(drAccess("KAMOKU_YOBI3").ToString, "0"))
            objKamoku.Yobi4 = CInt(common.NCK(drAccess("KAMOKU_YOBI4").ToString, "0"))
            objKamoku.Yobi5 = CInt(common.NCK(drAccess("KAMOKU_YOBI5").ToString, "0"))
            objKamoku.ZeiKubun = CInt(common.NCK(drAccess("KAMOKU_ZEIKUBUN").ToString, "0"))

        Catch ex As Exception
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            fnApp_GetKamokuInfo_Not_Oyakamoku = -1
            Exit Function
        End Try

        ' And binds tighter than Or, so the name test runs when Out is 1, or when Out is 0 and the
        ' code is anything other than "9800"; any other Out value skips it. When this reports 1,
        ' objKamoku has already been overwritten with the row that was found.
        If objKaiinn.Out = 1 Or objKaiinn.Out = 0 And kcd <> "9800" Then
            If (Trim(common.NCK(objKamoku.Kamoku_Name, ""))) = "" Then
                fnApp_GetKamokuInfo_Not_Oyakamoku = 1
                cnAccess.Close()
                Exit Function
            End If
        End If

        fnApp_GetKamokuInfo_Not_Oyakamoku = 0

        cnAccess.Close()
    End Function

    '
    '機能説明 : 会計年度を求める
    '引数説明 : kisyubi : 期首日  nen : 会計年度の「年」 tukihi : 指定月日(mm/dd)
    'Format(指定月をFromで入力)
    Public Function fnApp_ConvNen(ByVal kisyubi As Integer, ByVal nen As Integer, ByVal tukihi As String) As String
        ' Returns, as a 4-digit string, the year to pair with month/day tukihi so that the date
        ' falls in the fiscal year that starts on kisyubi (mmdd held as a number) in nen: dates
        ' before that start belong to the following calendar year.
        Dim wkDate As String
        Dim wkTuki As String
        Dim wkHi As String
        Dim idx As Integer
        Dim ll As Integer

        tukihi = common.NCK(tukihi, "0")
        idx = InStr(1, tukihi, "/", CompareMethod.Binary)
        ' Without a slash the whole text is read as an mmdd number, so "0510" stays "0510" and "5"
        ' becomes "0005".
        If idx = 0 Then
            ' 指定なし（年度初月として計算）
            wkDate = Format(Val(tukihi), "0000")
        Else
            ll = Len(tukihi)
            ' With a slash, the part before it is the month, cut to two characters and
            ' zero-padded, and the part after it is the day; "3/15" gives "0315".
            wkTuki = Trim(Left(tukihi, idx - 1))
            If Len(wkTuki) > 2 Then
                wkTuki = Left(wkTuki, 2)
            End If
            wkTuki = Trim(common.NCK(Format(Val(wkTuki), "00"), "00"))

            wkHi = common.NCK(Trim(Format(Val(Right(tukihi, ll - idx)), "00")), "00")
            wkDate = wkTuki & wkHi
        End If

        wkDate = Format(nen, "0000") & wkDate
        ' Example: kisyubi 401 and nen 2023: "3/15" builds 20230315, which is before 20230401, so
        ' "2024" is returned; "5/10" builds 20230510 and returns "2023".
        If CLng(wkDate) < CLng(Format(nen, "0000") & Format(kisyubi, "0000")) Then
            fnApp_ConvNen = Format(nen + 1L, "0000")
        Else
            fnApp_ConvNen = Format(nen, "0000")
        End If
    End Function


    '
    '機能説明 : 会計年度年末日を求める
    '            (指定年を期首年とする)
    Public Function fnApp_KaikeiLastDate(ByVal taisyouNen As Integer) As String
        ' Returns, as yyyymmdd, the day before the fiscal start date one year after taisyouNen.
        ' Example: Kisyunbi "0401" with 2023 gives "20240331", and "0101" gives "20231231".
        Dim WK As Date
        Dim pday As String
        Dim YYYYMMDD As String
        ' Both month and day come from Kisyunbi here, whereas fnApp_TukiLastDate takes only the
        ' day.
        pday = Format(taisyouNen, "0000") & "/" & Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & "/" & Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        WK = DateAdd(DateInterval.Year, 1, pday)
        WK = DateAdd(DateInterval.Day, -1, WK)
        YYYYMMDD = Format(Year(WK), "0000") & Format(Month(WK), "00") & Format(Microsoft.VisualBasic.DateAndTime.Day(WK), "00")
        Return YYYYMMDD
    End Function

    '機能：税区分マスターから情報を取得する
    '戻り値：0 = 正常  1 = データがない(マスター未作成) -1 = Error    
    Public Function fnApp_GetZeikubunInfo(ByRef tbZeikubunMST As DataTable) As Integer
        ' Loads the tax-category rows for the current member into tbZeikubunMST, ordered by
        ' ZEI_KUBUN_CD. Only KAIINN_NO filters the rows; no sub-number is applied. Returns 0 with
        ' rows, 1 when empty and -1 on error, without a message.
        Dim cmdDB As OleDbCommand
        Dim cnAccess As New OleDbConnection
        Dim daAccess As New OleDbDataAdapter
        Dim dsAccess As New DataSet("税区分マスタ")
        Dim ssql As String

        ' The output table is replaced before the query, so a failure before Fill leaves the
        ' caller with an empty table rather than the one passed in.
        tbZeikubunMST = New DataTable

        cnAccess.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        ssql = "Select KAIINN_NO,KAIINN_ZEIKUBUN,ZEI_KUBUN_CD,ZEI_KUBUN from MST_ZEIKUBUN"
        Dim prm As New List(Of Object)
        ssql = ssql & " Where KAIINN_NO=?"
        prm.Add(objKaiinn.KaiinnNo)
        ssql = ssql & " order by ZEI_KUBUN_CD"

        Try
            cnAccess.Open()
            cmdDB = fnApp_CreateCommand(ssql, cnAccess, prm)
            daAccess.SelectCommand = cmdDB

            dsAccess.Clear()
            daAccess.Fill(dsAccess, "税区分マスタ")
            tbZeikubunMST = dsAccess.Tables("税区分マスタ")
            If tbZeikubunMST.Rows.Count = 0 Then
                If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
                Return 1
            End If
        Catch ex As Exception
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return -1
        End Try

        ' 正常
        fnApp_GetZeikubunInfo = 0

        cnAccess.Close()

    End Function

    'SQL文と値からコマンドを作成する（値は ? の順に設定）
    Private Function fnApp_CreateCommand(ByVal sql As String, ByVal cn As OleDbConnection, ByVal values As List(Of Object)) As OleDbCommand
        ' OLE DB binds parameters by position, not by name, so each value is added under the name
        ' "?" in list order, and that order must match the ? marks in sql; AddWithValue sets each
        ' parameter's type from the value's .NET type.
        Dim cmd As New OleDbCommand(sql, cn)
        ' An empty list yields a command with no parameters, which suits text that contains no ?
        ' marks.
        For Each v As Object In values
            cmd.Parameters.AddWithValue("?", v)
        Next
        Return cmd
    End Function


End Module

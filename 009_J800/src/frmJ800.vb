' Builds and shows a two-page monthly income and expense summary for one member and branch number,
' printed directly or previewed, with a first half-year and a second half-year. fnReportControl
' empties the REP_05 work table, then runs fnReportDataInsert for each half inside one
' transaction. That routine reads the parent accounts and calls fnkei for each one to get six
' monthly balances, a six-month total and an annual figure. It sends each result to fnInsertData,
' which writes one REP_05 row. It also builds running subtotals, a difference row, a salary row
' and a profit row. The class field serialNo numbers every row across both halves.
Option Explicit On 

Imports System.Data.OleDb
Public Class frmJ800

    'シリアル№
    Dim serialNo As Integer
    '年号(帳票見出し用、例 "令和08年")
    Public swnengou As String

    '---------------------------------------------------------------------
    '機能：報告書レコード作成処理
    '
    '引数：cn           （I）DBコネクション
    '      tran         （I）DBトランザクション
    '      serialNo     （I）シリアル№
    '      kei          （I）作成データ
    '      kamokucd     （I）科目CD
    '      kamokuname   （I）科目名
    '      wrflg        （I）レイアウト区分
    '
    '戻値：0-正常終了、-1-エラー発生
    '
    '備考：
    '---------------------------------------------------------------------
    Public Function fnInsertData(ByVal cn As OleDbConnection, ByVal tran As OleDbTransaction, _
                                 ByVal serialNo As Integer, ByVal kei() As Decimal, ByVal kamokucd As String, ByVal kamokuname As String, _
                                 ByVal wrflg As Integer) As Integer

        Dim cm As OleDbCommand  'Commandオブジェクト
        Dim swSQL As String     'SQL文

        ' Builds the INSERT as literal SQL text. kamokucd goes in unquoted, so callers pass
        ' numeric code text; the total rows pass "0".
        swSQL = ""
        swSQL = swSQL & "Insert Into REP_05("
        swSQL = swSQL & "SYLAL_NO,"
        swSQL = swSQL & "MKAMOKU_CD,"
        swSQL = swSQL & "KAMOKU,"
        swSQL = swSQL & "KINGAKU1,"
        swSQL = swSQL & "KINGAKU2,"
        swSQL = swSQL & "KINGAKU3,"
        swSQL = swSQL & "KINGAKU4,"
        swSQL = swSQL & "KINGAKU5,"
        swSQL = swSQL & "KINGAKU6,"
        swSQL = swSQL & "KINGAKUMT,"
        swSQL = swSQL & "KINGAKURT,"
        swSQL = swSQL & "LAYOUT_FLG"
        swSQL = swSQL & ") VALUES ("
        swSQL = swSQL & serialNo & ","
        swSQL = swSQL & kamokucd & ","
        swSQL = swSQL & VC2(kamokuname) & ","
        ' kei(1) to kei(6) fill KINGAKU1 to KINGAKU6 for the six months, kei(7) fills KINGAKUMT
        ' for the six-month total and kei(8) fills KINGAKURT for the annual figure. kei(0) is
        ' never written. Each amount goes through ZCK with "NULL" as its second argument.
        swSQL = swSQL & ZCK(kei(1), "NULL") & ","
        swSQL = swSQL & ZCK(kei(2), "NULL") & ","
        swSQL = swSQL & ZCK(kei(3), "NULL") & ","
        swSQL = swSQL & ZCK(kei(4), "NULL") & ","
        swSQL = swSQL & ZCK(kei(5), "NULL") & ","
        swSQL = swSQL & ZCK(kei(6), "NULL") & ","
        swSQL = swSQL & ZCK(kei(7), "NULL") & ","
        swSQL = swSQL & ZCK(kei(8), "NULL") & ","
        swSQL = swSQL & wrflg
        swSQL = swSQL & ")"

        ' The command is bound to the caller's connection and transaction, so the row commits or
        ' rolls back with every other row of the run. Any error shows a message box and returns
        ' -1, and the caller then aborts the whole run.
        Try
            cm = New OleDbCommand(swSQL, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try

        Return 0

    End Function

    '---------------------------------------------------------------------
    '機能：該当科目累計処理
    '
    '引数：TaisyouNen       (I) 対象年
    '      taisyouIndex     (I) 対象期間（0-前半 1-後半）
    '      workKaisiBi      (I) 開始日
    '      workSyuuryouBi   (I) 終了日
    '      swKey            (I) 科目CD
    '      lwZangaku        (O) 計算結果
    '      OyaFlg           (I) 親取得区分(0:自・子科目のみ,1:子科目がない場合,親科目を取得)
    '
    '戻値：0-正常終了、-1-エラー発生
    '
    '備考：
    '---------------------------------------------------------------------
    Public Function fnkei(ByVal TaisyouNen As String, _
                          ByVal taisyouIndex As Integer, _
                          ByVal workKaisiBi As String, _
                          ByVal workSyuuryouBi As String, _
                          ByVal swKey As String, _
                          ByRef lwZangaku() As Decimal, _
                          ByVal OyaFlg As Integer) As Integer

        Dim lwSumKS As Decimal  '期首残
        Dim lwSumKR As Decimal  '期末残
        Dim ret As Integer
        Dim nKaisiYear As Integer
        Dim nKaisiMonth As Integer

        ' Only element 7 is accumulated below; elements 1 to 6 and 8 are always overwritten. The
        ' same array is reused for every account, so without this reset one account's total would
        ' carry into the next.
        lwZangaku(7) = 0

        ' workKaisiBi is an eight-digit yyyyMMdd string. For example, "20250701" yields year 2025
        ' and month 7, and the implicit conversions to Integer turn these substrings into numbers.
        nKaisiYear = Microsoft.VisualBasic.Left(workKaisiBi, 4)                 '対象開始年の取得
        nKaisiMonth = Microsoft.VisualBasic.Mid(workKaisiBi, 5, 2)              '対象開始月の取得

        '各月の金額を取得
        For i As Integer = 1 To 6
            lwSumKS = 0
            lwSumKR = 0
            ' Fetches the carried and period amounts for the current year and month. The same
            ' start and end day strings are passed on every pass, and only the year and month
            ' change. Any nonzero result stops the calculation with -1.
            ret = fnApp_ZenKei2(swKey, nKaisiYear, nKaisiMonth, _
                               workKaisiBi, workSyuuryouBi, _
                               lwSumKS, lwSumKR, 1, OyaFlg)  '前計累計取得
            If ret <> 0 Then
                '異常終了
                Return -1
            End If

            ' The sign depends on objKamoku.ZanKubun. When it is 0 the balance is KS minus KR, and
            ' otherwise KR minus KS. For example, KS 300 and KR 120 give 180 in the first case and
            ' -180 in the second.
            If objKamoku.ZanKubun = 0 Then
                lwZangaku(i) = 0 + lwSumKS - lwSumKR
            Else
                lwZangaku(i) = 0 - lwSumKS + lwSumKR
            End If

            ' Element 7 becomes the sum of the six monthly balances.
            lwZangaku(7) = lwZangaku(7) + lwZangaku(i)

            '月の更新
            If nKaisiMonth = 12 Then
                nKaisiMonth = 1
                nKaisiYear = nKaisiYear + 1
            Else
                nKaisiMonth = nKaisiMonth + 1
            End If

        Next

        '年間残高
        If taisyouIndex = 0 Then
            lwZangaku(8) = lwZangaku(7)
        Else

            '対象年の指している場合は1年間の合計を取得する
            '前計年間累計取得

            ret = fnApp_ZenKeiNenkan(swKey, TaisyouNen, lwSumKS, lwSumKR, OyaFlg)  '前計年間累計

            If ret <> 0 Then
                '異常終了
                Return -1
            End If

            If objKamoku.ZanKubun = 0 Then
                lwZangaku(8) = 0 + lwSumKS - lwSumKR
            Else
                lwZangaku(8) = 0 - lwSumKS + lwSumKR
            End If
        End If

        Return 0

    End Function
    '---------------------------------------------------------------------
    '機能：報告書レコード作成処理
    '
    '引数：cn           （I）DBコネクション
    '      tran         （I）DBトランザクション
    '      taisyouIndex （I）対象期間（0-前半 1-後半）
    '
    '戻値：0-正常終了、-1-エラー発生
    '
    '備考：
    '---------------------------------------------------------------------
    Public Function fnReportDataInsert(ByVal cn As OleDbConnection, _
                                       ByVal tran As OleDbTransaction, ByVal TaisyouIndex As Integer) As Integer

        ' cn2 is a separate connection to the same database file and is used only to read the
        ' account master. It is outside the caller's transaction, and every exit path below closes
        ' it.
        Dim cn2 As New OleDbConnection      'DBコネクション
        Dim cm As OleDbCommand  'Commandオブジェクト
        Dim swSQL As String     'SQL文
        Dim dr As OleDbDataReader
        Dim kei(8) As Decimal       '作成データ
        Dim KeiLt(8) As Decimal       '作成データ
        Dim KeiKen(8) As Decimal       '作成データ
        Dim KeiHi(8) As Decimal       '作成データ
        Dim KeiTo(8) As Decimal       '作成データ
        Dim keidata(8) As Decimal       '専従者給与
        Dim KeiSz(8) As Decimal       '作成データ
        Dim ret As Integer
        Dim keyCode As String
        Dim kamokuCd As String  '科目CD
        Dim nKaisihizuke As String
        Dim nMD As Date
        Dim Swtaisyounen As String
        Dim KaisiTuki As String
        Dim Tuki As String
        Dim Syuuryoubi As String
        Dim kaisihi As String
        Dim dt As DataTable = Nothing
        ' JapaneseCalendar.GetEra returns 1 for Meiji up to 5 for Reiwa, so t_Nengo is indexed
        ' with era minus 1. Slots 5 and 6 hold placeholder marks for any later era numbers.
        Dim swkengen As New System.Globalization.JapaneseCalendar
        Dim t_Nengo(6) As String
        t_Nengo(0) = "明治"
        t_Nengo(1) = "大正"
        t_Nengo(2) = "昭和"
        t_Nengo(3) = "平成"
        t_Nengo(4) = "令和"
        t_Nengo(5) = "＊＊"
        t_Nengo(6) = "＊＊"

        'aoiro5_h.mdbコネクションオープン
        cn2.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
            Application.StartupPath & "\aoiro5_h.mdb"
        cn2.Open()

        '初期化（０クリア）
        For h1 As Integer = 1 To 8
            kei(h1) = 0
            KeiLt(h1) = 0
            KeiKen(h1) = 0
            KeiHi(h1) = 0
            KeiTo(h1) = 0
            keidata(h1) = 0
            KeiSz(h1) = 0
        Next

        ' OBJECT（objKaiinn）に会員情報を取得する
        ret = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)

        ' The member information is reloaded from the branch number in txtSNo on every call, which
        ' means once per half. On failure, cn2 is closed and -1 is returned before any row is
        ' written.
        If ret <> 0 Then
            fnReportDataInsert = -1

            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If

            Exit Function
        End If

        ' The combo box picks the year: index 0 uses the member's year and index 1 uses the
        ' following year.
        If cmbTaisyouNen.SelectedIndex = 0 Then
            Swtaisyounen = objKaiinn.Nen

        Else
            Swtaisyounen = objKaiinn.Nen + 1

        End If

        ' Kisyunbi is formatted to four digits and split into month and day. For example, 401
        ' becomes "0401", giving "yyyy/04/01" as the start of the fiscal year.
        kaisihi = Format(CInt(Swtaisyounen), "0000") & "/" & Microsoft.VisualBasic.Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & "/" & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
        ' TaisyouIndex 0 covers the six months from the fiscal start, and 1 covers the rest of the
        ' year.
        If TaisyouIndex = 0 Then

            KaisiTuki = kaisihi
            nKaisihizuke = Format(CInt(Swtaisyounen), "0000") & Format(objKaiinn.Kisyunbi, "0000")
            ' The first half ends six months after the start, less one day. A 0401 start gives an
            ' end of 0930 in the same year, which is written as the yyyyMMdd string in Syuuryoubi.
            nMD = DateAdd(DateInterval.Month, 6, CDate(KaisiTuki))
            nMD = DateAdd(DateInterval.Day, -1, nMD)
            Syuuryoubi = Format(Year(nMD), "0000") & Format(Month(nMD), "00") & Format(DateAndTime.Day(nMD), "00")
            Tuki = Microsoft.VisualBasic.Left(Syuuryoubi, 4) & "/" & Mid(Syuuryoubi, 5, 2) & "/" & Microsoft.VisualBasic.Right(Syuuryoubi, 2)
        Else

            ' The second half starts exactly six months after the fiscal start, so a 0401 start
            ' gives 1001. The same date is kept both as yyyyMMdd and in slashed form.
            nMD = DateAdd(DateInterval.Month, 6, CDate(kaisihi))

            nKaisihizuke = Format(Year(nMD), "0000") & Format(Month(nMD), "00") & Format(DateAndTime.Day(nMD), "00")
            KaisiTuki = Format(Year(nMD), "0000") & "/" & Format(Month(nMD), "00") & "/" & Format(DateAndTime.Day(nMD), "00")

            ' The end of the second half is taken from fnApp_KaikeiLastDate for the target year
            ' rather than computed here.
            Syuuryoubi = fnApp_KaikeiLastDate(Swtaisyounen)
            Tuki = Microsoft.VisualBasic.Left(Syuuryoubi, 4) & "/" & Mid(Syuuryoubi, 5, 2) & "/" & Microsoft.VisualBasic.Right(Syuuryoubi, 2)

        End If

        '年号を取得
        Dim dateTar As New DateTime(Swtaisyounen, Month(kaisihi), DateAndTime.Day(kaisihi))
        ' The era is judged from the fiscal start date of the target year and not from today's
        ' date.
        Dim nEra As Integer = swkengen.GetEra(dateTar)   ' ←ここで明治、大正、昭和、平成、令和を判定
        Dim nNengo As String = t_Nengo(nEra - 1)
        Dim nYear As Integer = swkengen.GetYear(dateTar)
        ' Builds the heading as the era name, a two-digit year within the era and the year
        ' character, for example era year 7 gives "07". Each call overwrites this public field, so
        ' after a full run it holds the value from the second half.
        swnengou = (nNengo & nYear.ToString("00")) & "年"

        ' Selects only parent accounts (KAMOKU_YOBI5 = 0) of this member and branch that have a
        ' positive order number. The ORDER BY sets the row order of the report.
        swSQL = ""
        swSQL = swSQL & "Select "
        swSQL = swSQL & "MKAMOKU_CD,"    '標準科目コード
        swSQL = swSQL & "KAMOKU_CD,"    '科目コード
        swSQL = swSQL & "KAMOKU_NAME,"    '科目名
        swSQL = swSQL & "KAMOKU_HOJYO,"    '補助科目有無フラグ
        swSQL = swSQL & "KAMOKU_YOBI4"    '減算区分
        swSQL = swSQL & " From MST_KAMOKU"
        swSQL = swSQL & " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        swSQL = swSQL & " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        swSQL = swSQL & " And KAMOKU_YOBI5 = 0"     '親科目フラグ(0:親科目 それ以外:子科目）

        swSQL = swSQL & " And KAMOKU_SYUGNO > 0"
        swSQL = swSQL & " Order By KAMOKU_SYUGNO"

        Try
            cm = New OleDbCommand(swSQL, cn2)
            dr = cm.ExecuteReader()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            fnReportDataInsert = -1
            Exit Function
        End Try

        ' Every parent account, including code 88, consumes at least one serial number, because an
        ' extra increment at the end of each pass leaves a gap after each account's rows.
        Do While dr.Read()
            ' The standard account code is padded to four digits, so 12 becomes "0012", and an
            ' empty value becomes "0000".
            kamokuCd = Format(CInt(NCK(dr("MKAMOKU_CD").ToString, "0")), "0000")

            '該当科目累計の抽出
            ret = fnkei(Swtaisyounen, TaisyouIndex, nKaisihizuke, Syuuryoubi, kamokuCd, kei, 1)
            ' kei now holds this parent's figures, taken with OyaFlg 1. Any failure here closes
            ' cn2 and returns -1, and the caller then rolls back.
            If ret <> 0 Then
                'エラーの場合は、処理終了
                fnReportDataInsert = -1

                If cn2.State = ConnectionState.Open Then
                    cn2.Close()
                End If
                Exit Function
            End If

            ' Picks one accumulator per account. For Div 0, code 55 goes to KeiLt and code 57 goes
            ' to KeiKen. For Div 1, codes 55 to 57 go to KeiLt, compared as strings, which holds
            ' only for two-digit codes. Any other account goes to KeiHi only when KAMOKU_YOBI4 is
            ' "2". This runs before any sub-account loop overwrites kei.
            If (objKaiinn.Div = 0 And NCK(dr("KAMOKU_CD").ToString, "0") = "55") Or _
               (objKaiinn.Div = 1 And (NCK(dr("KAMOKU_CD").ToString, "0") >= "55" And NCK(dr("KAMOKU_CD").ToString, "0") <= "57")) Then
                For i As Integer = 1 To 8
                    KeiLt(i) = KeiLt(i) + kei(i)
                Next
            ElseIf (objKaiinn.Div = 0 And NCK(dr("KAMOKU_CD").ToString, "0") = "57") Then
                For i As Integer = 1 To 8
                    KeiKen(i) = KeiKen(i) + kei(i)
                Next
            ElseIf NCK(dr("KAMOKU_YOBI4").ToString, "0") = "2" Then
                For i As Integer = 1 To 8
                    KeiHi(i) = KeiHi(i) + kei(i)
                Next
            End If

            ' Subtotal rows are written before the row of the account that triggers them, so they
            ' appear just above it. For Div 0 this happens only when sub-accounts are on, at code
            ' 57 (KeiLt) and code 59 (KeiKen). For Div 1 it happens at code 59 (KeiLt), whatever
            ' the checkbox says.
            If (objKaiinn.Div = 0 And chkHojyo.Checked = True And NCK(dr("KAMOKU_CD").ToString, "0") = "57") Or _
               (objKaiinn.Div = 1 And NCK(dr("KAMOKU_CD").ToString, "0") = "59") Then
                '資産の増減計 から 借入金の増減計  をセット
                ret = fnInsertData(cn, tran, serialNo, KeiLt, "0", "合    計", 3)
                If ret <> 0 Then
                    'エラーの場合は、処理終了
                    fnReportDataInsert = -1

                    If cn2.State = ConnectionState.Open Then
                        cn2.Close()
                    End If
                    Exit Function
                End If
                ' Every inserted row takes the next serial number. Rows are inserted with the
                ' serial value, so it has to advance after each successful insert.
                serialNo = serialNo + 1
            ElseIf (objKaiinn.Div = 0 And chkHojyo.Checked = True And NCK(dr("KAMOKU_CD").ToString, "0") = "59") Then
                '借入金の増減計 をセット
                ret = fnInsertData(cn, tran, serialNo, KeiKen, "0", "合    計", 3)
                If ret <> 0 Then
                    'エラーの場合は、処理終了
                    fnReportDataInsert = -1

                    If cn2.State = ConnectionState.Open Then
                        cn2.Close()
                    End If
                    Exit Function
                End If
                serialNo = serialNo + 1
            End If


            ' Code 88 gets no row inside the loop. Its figures are written after the loop from
            ' code "8800".
            If dr("KAMOKU_CD").ToString <> "88" Then
                '科目が専従者給与以外
                If chkHojyo.Checked = False Then
                    '補助科目使用しないの場合

                    If objKaiinn.Div = 0 And ((dr("KAMOKU_CD").ToString = "55") Or (dr("KAMOKU_CD").ToString = "57")) Then
                        ' Without sub-accounts, codes 55 and 57 under Div 0 are written with
                        ' layout 3, and every other account with layout 2. This row uses the raw
                        ' MKAMOKU_CD rather than the padded code.
                        ret = fnInsertData(cn, tran, serialNo, kei, NCK(dr("MKAMOKU_CD").ToString, ""), NCK(dr("KAMOKU_NAME").ToString, ""), 3)
                    Else
                        ret = fnInsertData(cn, tran, serialNo, kei, NCK(dr("MKAMOKU_CD").ToString, ""), NCK(dr("KAMOKU_NAME").ToString, ""), 2)
                    End If
                    If ret <> 0 Then
                        'エラーの場合は、処理終了
                        fnReportDataInsert = -1

                        If cn2.State = ConnectionState.Open Then
                            cn2.Close()
                        End If
                        Exit Function
                    End If
                    serialNo = serialNo + 1

                Else
                    '補助科目使用するの場合

                    If dr("KAMOKU_HOJYO").ToString = "1" Then
                        'データセット
                        ret = fnApp_Hojyoselect(kamokuCd, dt)
                        ' With sub-accounts on and the parent flagged, dt is filled with its
                        ' sub-accounts. The parent row itself is not written in this case.
                        If ret <> 0 Then
                            'エラーの場合は、処理終了
                            fnReportDataInsert = -1
                            If cn2.State = ConnectionState.Open Then
                                cn2.Close()
                            End If
                            Exit Function
                        End If

                        ' Each sub-account is recalculated with OyaFlg 0, overwriting kei, and
                        ' then written as its own layout 2 row. The parent's subtotals were
                        ' already added above, so this reuse of kei does not change them.
                        For i As Integer = 0 To dt.Rows.Count - 1

                            keyCode = Format(CInt(NCK(dt.Rows(i).Item("MKAMOKU_CD").ToString, "0")), "0000")

                            ret = fnkei(Swtaisyounen, TaisyouIndex, nKaisihizuke, Syuuryoubi, keyCode, kei, 0)
                            If ret <> 0 Then
                                'エラーの場合は、処理終了
                                fnReportDataInsert = -1

                                If cn2.State = ConnectionState.Open Then
                                    cn2.Close()
                                End If
                                Exit Function
                            End If

                            ret = fnInsertData(cn, tran, serialNo, kei, NCK(dt.Rows(i).Item("MKAMOKU_CD").ToString, ""), NCK(dt.Rows(i).Item("KAMOKU_NAME").ToString, ""), 2)
                            If ret <> 0 Then
                                'エラーの場合は、処理終了
                                fnReportDataInsert = -1

                                If cn2.State = ConnectionState.Open Then
                                    cn2.Close()
                                End If
                                Exit Function
                            End If
                            serialNo = serialNo + 1

                        Next

                    Else
                        '補助科目がない場合

                        'レコード作成
                        ret = fnInsertData(cn, tran, serialNo, kei, NCK(dr("MKAMOKU_CD").ToString, ""), NCK(dr("KAMOKU_NAME").ToString, ""), 2)
                        ' A parent without sub-accounts is written directly with its own figures.
                        If ret <> 0 Then
                            'エラーの場合は、処理終了

                            fnReportDataInsert = -1

                            If cn2.State = ConnectionState.Open Then
                                cn2.Close()
                            End If
                            Exit Function
                        End If

                        serialNo = serialNo + 1

                    End If

                End If

            End If

            'シリアル№更新
            serialNo = serialNo + 1

        Loop

        '経費合計レコードの作成

        '収入の計の表示（非減算）
        ret = fnInsertData(cn, tran, serialNo, KeiHi, "0", "合    計", 3)
        ' After the loop, the KeiHi total is written with layout 3.
        If ret <> 0 Then
            'エラーの場合は、処理終了
            fnReportDataInsert = -1

            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Exit Function
        End If

        serialNo = serialNo + 1

        '差引金額
        For i As Integer = 1 To 8
            ' Difference per column: KeiLt minus KeiKen minus KeiHi. For example, 500 minus 100
            ' minus 150 gives 250.
            KeiTo(i) = KeiLt(i) - KeiKen(i) - KeiHi(i)
        Next
        ' The difference, salary and profit rows all use layout 5.
        ret = fnInsertData(cn, tran, serialNo, KeiTo, "0", "  差引金額", 5)
        If ret <> 0 Then
            'エラーの場合は、処理終了
            fnReportDataInsert = -1

            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Exit Function
        End If

        serialNo = serialNo + 1

        '専従者給与

        '該当科目累計の抽出
        ret = fnkei(Swtaisyounen, TaisyouIndex, nKaisihizuke, Syuuryoubi, "8800", keidata, 1)

        ' The salary figures come from the fixed code "8800" with OyaFlg 1 and fill their own
        ' array, so KeiTo is left unchanged.
        If ret <> 0 Then
            'エラーの場合は、処理終了
            fnReportDataInsert = -1

            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Exit Function
        End If

        ret = fnInsertData(cn, tran, serialNo, keidata, "0", "専従者給与", 5)
        If ret <> 0 Then
            'エラーの場合は、処理終了
            fnReportDataInsert = -1

            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Exit Function
        End If
        serialNo = serialNo + 1

        '概算利益
        For i As Integer = 1 To 8
            ' Profit per column is the difference less salary. For example, 250 minus 50 gives
            ' 200.
            KeiSz(i) = KeiTo(i) - keidata(i)
        Next
        ret = fnInsertData(cn, tran, serialNo, KeiSz, "0", "  概算利益", 5)
        If ret <> 0 Then
            'エラーの場合は、処理終了
            fnReportDataInsert = -1

            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Exit Function
        End If

        serialNo = serialNo + 1

        'aoiro5_h.mdbコネクションクローズ
        If cn2.State = ConnectionState.Open Then
            cn2.Close()
        End If

        ' Reached only when every insert succeeded. The serial counter is left pointing past the
        ' last row, so the second half continues the numbering.
        fnReportDataInsert = 0

    End Function

    '---------------------------------------------------------------------
    '機能：報告書レコード削除処理
    '
    '引数：
    '
    '戻値：0-正常終了、-1-エラー発生
    '
    '備考：
    '---------------------------------------------------------------------
    Public Function fnReportDataDelete() As Integer

        Dim cn2 As New OleDbConnection      'DBコネクション
        Dim cm As New OleDbCommand  'Commandオブジェクト
        Dim swSQL As String     'SQL文

        ' Removes every REP_05 row on its own connection, outside the later transaction. A failed
        ' run therefore leaves the table empty rather than holding the previous report.
        swSQL = ""
        swSQL = swSQL & "Delete From REP_05"

        Try

            'aoiro5_h.mdbコネクションオープン
            cn2.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                Application.StartupPath & "\aoiro5_h.mdb"
            cn2.Open()

            cm = New OleDbCommand(swSQL, cn2)
            cm.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Return -1
        End Try

        ' The result is set before the close, so a successful delete returns 0.
        fnReportDataDelete = 0

        'aoiro5_h.mdbコネクションクローズ
        If cn2.State = ConnectionState.Open Then
            cn2.Close()
        End If

    End Function

    '---------------------------------------------------------------------
    '機能：月別収支集計表制御処理
    '
    '引数：Idx  (I) 印刷/プレビュー処理区分（0-印刷 1-プレビュー）
    '
    '戻値：0--正常終了、0以外--エラー
    '
    '備考：
    '---------------------------------------------------------------------
    Public Function fnReportControl(ByVal Idx As Integer) As Integer

        Dim objRpt As New Rep_05
        Dim cn As New OleDbConnection
        Dim ret As Integer
        Dim Tran As OleDbTransaction

        'レポート作成テーブルのデータを削除
        ret = fnReportDataDelete()
        ' If the delete fails, the run stops before any insert or report.
        If ret <> 0 Then
            GoTo ExitHandler
        End If

        'シリアル
        serialNo = 1

        '自社stmファイル接続
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
            Application.StartupPath & "\aoiro5_h.mdb"
        ' serialNo has just been reset to 1, so numbering restarts for every run. All inserts
        ' share this one connection and the transaction begun next.
        cn.Open()

        'レコードの作成
        Tran = cn.BeginTransaction()

        '前半，後半
        For i As Integer = 0 To 1
            '各期間毎に該当科目累計Tableを作成する
            ret = fnReportDataInsert(cn, Tran, i)
            ' Both halves run inside one transaction. A failure in either half rolls back every
            ' row of both, so the report never shows just one half.
            If ret <> 0 Then
                '異常終了
                Tran.Rollback()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                GoTo ExitHandler
            End If
        Next
        ' Only after both halves succeed are the rows committed and the connection closed, and
        ' only then does the report run.
        Tran.Commit()

        'コネクションクローズ
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        '印刷の場合
        If Idx = 0 Then
            'レポートの実行
            objRpt.Run(False)
            ' Idx 0 runs the report and sends its document straight to the printer.
            objRpt.Document.Print(False, False, False)
        Else 'プレビューの場合
            'レポートの実行
            objRpt.Run()
            ' Any other Idx runs the report and shows its document modally in the preview form.
            frmPreview.ARViewer1.Document = objRpt.Document
            frmPreview.Refresh()
            frmPreview.ShowDialog()
        End If

        'レポートのクリア
        objRpt.Dispose()
        objRpt = Nothing

ExitHandler:

    End Function

    '---------------------------------------------------------------------
    '機能：キー操作機能
    '
    '引数：
    '
    '戻値：
    '
    '備考：
    '---------------------------------------------------------------------
    Private Sub frmJ800_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    '---------------------------------------------------------------------
    '機能：キー操作機能
    '
    '引数：
    '
    '戻値：
    '
    '備考：
    '---------------------------------------------------------------------
    Private Sub frmJ800_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        ' Enter moves focus to the next control in tab order and is marked handled, so it does not
        ' reach the focused control. This works because KeyPreview is set on load.
        Select Case e.KeyChar
            Case Chr(13)
                'キー入力がエンター（Chr(13)）の場合
                'タブオーダーに従ってフォーカスを移動
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True
        End Select
    End Sub

    '---------------------------------------------------------------------
    '機能：フォームロード処理
    '
    '引数：（I）sender Object
    '     （I）e System.EventArgs
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------
    Private Sub frmJ800_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intRc As Integer '復帰値
        Dim strMessage As String 'メッセージ

        '見出しの設定
        Me.Text = "青色会計ソフトVer5.0<月別収支集計表>"
        ' KeyPreview lets the form see key presses before its controls, which the Enter handling
        ' needs.
        Me.KeyPreview = True

        'EXE二重起動チェック
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' A second running copy with the same process name is refused, and the program ends at
            ' once.
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' OBJECT（objKaiinn）をインスタンスする
        objKaiinn = New clsKaiinn

        ' OBJECT（objKamoku）をインスタンスする
        objKamoku = New clsKamoku

        ' カーソルを砂時計にする
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' OBJECT（objKaiinn）に会員情報を取得する
        intRc = fnApp_GetKaiinnInfo("", "")
        ' カーソルを元に戻す
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' A result of 1 means there is no member data, so a message is shown before ending. Any
        ' other nonzero result ends the program without a message.
        If intRc = 1 Then
            Beep()
            strMessage = "会員情報がありません。"
            MessageBox.Show(strMessage, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf intRc <> 0 Then
            End
        End If

        ''初期化
        cmbTaisyouNen.Items.Add("1:当年")
        ' The order of the items matters, because fnReportDataInsert reads SelectedIndex 0 as the
        ' member's year and any other index as the next year.
        cmbTaisyouNen.Items.Add("2:次年")
        cmbTaisyouNen.SelectedIndex = 0

        '補助科目使用するデフォルト値セット
        chkHojyo.Checked = True

        '枝番
        txtSNo.Text = "1"

        ' The defaults are sub-accounts on, branch number 1, and focus in the branch number box.
        Me.ActiveControl = txtSNo       ' フォーカスを設定する


    End Sub

    '***************************************************************************************************
    '機能: コントロールキープレス(KeyPress)処理
    '
    '引数: (I)sender      - Object     - このイベントが発生したオブジェクト
    '      (I)e           - KeyPressEventArgs   - イベント引数
    '
    '機能説明: 入力制限を行う
    '
    '制限：枝番
    '***************************************************************************************************
    Private Sub txtSNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress

        '★テキストボックスの入力制限チェック

        Call fnAppChkTextBox(txtSNo, e, 1, 0)

    End Sub

    '---------------------------------------------------------------------
    '機能：プレビュー押しボタンクリック処理
    '
    '引数：（I）sender Object
    '     （I）e System.EventArgs
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------
    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click

        '枝番チェック
        If Trim(txtSNo.Text) = "" Then
            ' A blank branch number stops the run before any table work, and the box is selected
            ' for re-entry.
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        '------------------------------------
        'プレビュー
        '------------------------------------
        ' カーソルを砂時計にする
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The wait cursor stays on until the preview dialog is closed, because fnReportControl
        ' blocks while the dialog is shown.
        Call fnReportControl(1)
        ' カーソルを元に戻す
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    '---------------------------------------------------------------------
    '機能：印刷押しボタンクリック処理
    '
    '引数：（I）sender Object
    '     （I）e System.EventArgs
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        '枝番チェック
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        '------------------------------------
        '印刷
        '------------------------------------
        ' カーソルを砂時計にする
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Same flow as preview but with Idx 0, so the report prints without being displayed.
        Call fnReportControl(0)
        ' カーソルを元に戻す
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    '---------------------------------------------------------------------
    '機能：終了押しボタンクリック処理
    '
    '引数：（I）sender Object
    '     （I）e System.EventArgs
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        '------------------------------------
        '終了
        '------------------------------------
        Me.Close()
    End Sub

    '***************************************************************************************************
    '機能: テキストボックスクリック(MouseDown)処理
    '
    '引数: (I)sender      - Object              - このイベントが発生したオブジェクト
    '      (I)e           - MouseEventArgs      - イベント引数
    '
    '機能説明: フォーカスを取得した時、全選択する
    '***************************************************************************************************
    Private Sub txtSNo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown

        ' A click selects all the text, so a new branch number replaces the old one.
        Me.txtSNo.SelectAll()

    End Sub
    Private Sub txtSNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSNo.TextChanged
    End Sub
End Class

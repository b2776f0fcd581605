' Builds a two-column account report for the member and branch number chosen on this form. It
' fills the REP_04 work table in the Jet database that sits beside the executable, then previews
' or prints the report. The print and preview buttons validate the month range and call
' fnReportControl. That method empties REP_04, opens one transaction and calls fnReportDataInsert
' either once for the whole fiscal year or once per month in the range, and it commits only if
' every call returns 0. fnReportDataInsert pairs accounts flagged KAMOKU_ZAN = 0 (left column)
' with those flagged 1 (right column), works out opening, debit, credit and closing figures for
' each through the fnApp_ helpers, and appends a totals row. The shared objKaiinn object supplies
' the member, fiscal year and fiscal start date for every step, and optTuki or optNen selects
' month or year mode throughout.
Imports System.Globalization
Public Class frmJ700

#Region "処理関数群"

#Region "絶対値"
    '----------------------------------------------------------------------
    ' 機能      : 絶対値関数
    '
    ' 返り値    : decimal     絶対値
    '
    ' 機能説明  : 2つの値の差を返す。
    '
    ' 備考      :
    '----------------------------------------------------------------------
    Public Function fnAbs(ByVal data1 As Decimal, ByVal data2 As Decimal) As Decimal
        ' Returns the non-negative difference of the two values in either order, e.g. fnAbs(300,
        ' 400) and fnAbs(400, 300) both give 100; equal inputs give 0.
        If data1 > data2 Then
            fnAbs = data1 - data2
        Else
            fnAbs = data2 - data1
        End If
    End Function
#End Region

#Region "データ削除"
    '----------------------------------------------------------------------
    ' 機能      : 既存データを削除する
    '
    ' 返り値    : Integer
    '
    ' 機能説明  :
    '
    ' 備考      :
    '----------------------------------------------------------------------
    Public Function fnReportDataDelete() As Integer

        ' Uses its own connection rather than the caller's transaction, so the delete is committed
        ' as soon as it runs and a later rollback in fnReportControl does not bring the old rows
        ' back. Returns 0 on success and -1 after showing the error.
        Dim cn As New OleDb.OleDbConnection
        Dim cm As New OleDb.OleDbCommand
        Dim SQL As String = ""
        ' There is no Where clause, so every row of REP_04 is removed for all members before each
        ' report run.
        SQL = SQL & "Delete From REP_04"
        Try

            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "aoiro5_h.mdb"
            cn.Open()

            cm = New OleDb.OleDbCommand(SQL, cn)
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            Return -1
        End Try

        cn.Close()

        Return 0

    End Function
#End Region

#Region "データ追加"
    '----------------------------------------------------------------------
    ' 機能      : データ追加
    '
    ' 返り値    : Integer
    '
    ' 機能説明  : 
    '
    ' 備考      :
    '----------------------------------------------------------------------
    Public Function fnReportDataInsert(ByVal cnUpdate As OleDb.OleDbConnection, ByVal tran As OleDb.OleDbTransaction, ByVal tuki As Integer) As Integer


        ' Appends one REP_04 row per position in the paired account lists, plus one totals row,
        ' for a single period, writing through the caller's connection and transaction. Returns 0
        ' on success, -1 after an error, and 2 when objKaiinn.Out is 0. fnReportControl treats any
        ' non-zero value as failure and rolls back.
        Dim cn As New OleDb.OleDbConnection
        Dim cn2 As New OleDb.OleDbConnection
        Dim cm As OleDb.OleDbCommand
        Dim dr, dr2 As OleDb.OleDbDataReader
        Dim SQL As String
        Dim Nen, kamoku_cd, mkamoku_cd As String
        Dim rtn As Integer
        Dim ZenKei_Zan, ZenKei_Kasi, ZenKei_Karikata, ZenKei_Kasikata, ZenKei_Zen, ZenKei_Sagaku As Decimal
        Dim Karikata_1, Kasikata_1, Zan_1, Karikata_2, Kasikata_2, Zan_2 As Decimal
        Dim Goukei_Zen, Goukei_Karikata_1, Goukei_Kasikata_1, Goukei_Zan_1 As Decimal
        Dim Goukei_Zen2, Goukei_Karikata_2, Goukei_Kasikata_2, Goukei_Zan_2 As Decimal
        Dim Insert_Count As Integer
        Dim Left_Ari, Right_Ari As Boolean
        Dim Str_DateTRUE, Str_DateTRUE2 As String
        Dim FromDate_01, ToDate_01, FromDate_02, ToDate_02 As String
        Dim err, ex As Exception
        Dim wareki() As String = New String() {"明治", "大正", "昭和", "平成", "令和"}
        Dim jc As New JapaneseCalendar()
        Dim eraCount As Integer

        '会員情報を取得
        rtn = fnApp_GetKaiinnInfo(objKaiinn.KaiinnNo, txtSNo.Text)
        ' A non-zero result returns -1 before any connection is opened, so nothing is written.
        If rtn <> 0 Then
            Return -1

        End If

        ' Returns 2 with no rows written; the caller only tells 0 apart from non-zero.
        If objKaiinn.Out = 0 Then
            Return 2
        End If

        ' In month mode the period runs from the fiscal start day in month tuki to that month's
        ' last day. The fnApp_ConvNen argument joins the unpadded month with the last two digits
        ' of Kisyunbi, e.g. tuki 4 and Kisyunbi 0101 give "401".
        If optTuki.Checked = True Then
            Nen = fnApp_ConvNen(objKaiinn.Kisyunbi, objKaiinn.Nen, CStr(tuki) & Microsoft.VisualBasic.Right(CStr(objKaiinn.Kisyunbi), 2))
            ' FromDate_01 is yyyy/MM/dd for parsing, and FromDate_02 is the same date as yyyyMMdd
            ' for the total helpers. ToDate_01 must be an 8-digit yyyyMMdd string, because
            ' ToDate_02 slices characters 1-4, 5-6 and 7-8 from it.
            FromDate_01 = Format(CInt(Nen), "0000") & "/" & Format(tuki, "00") & "/" & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
            FromDate_02 = Format(CInt(Nen), "0000") & Format(tuki, "00") & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
            ToDate_01 = fnApp_TukiLastDate(CInt(Nen), CInt(tuki))
            ToDate_02 = Microsoft.VisualBasic.Left(ToDate_01, 4) & "/" & Mid(ToDate_01, 5, 2) & "/" & Microsoft.VisualBasic.Right(ToDate_01, 2)
        Else
            ' In year mode the period is the whole fiscal year, starting at Kisyunbi (MMdd) in
            ' year Nen and ending at the date from fnApp_KaikeiLastDate.
            Nen = CStr(objKaiinn.Nen)
            FromDate_01 = Format(CInt(Nen), "0000") & "/" & Microsoft.VisualBasic.Left(Format(objKaiinn.Kisyunbi, "0000"), 2) & "/" & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2)
            FromDate_02 = Format(CInt(Nen), "0000") & Format(objKaiinn.Kisyunbi, "0000")
            ToDate_01 = fnApp_KaikeiLastDate(CInt(Nen))
            ToDate_02 = Microsoft.VisualBasic.Left(ToDate_01, 4) & "/" & Mid(ToDate_01, 5, 2) & "/" & Microsoft.VisualBasic.Right(ToDate_01, 2)
            ' tuki is overwritten with the fiscal start month (e.g. Kisyunbi 0401 gives 4), so the
            ' value passed in has no effect in this mode and the opening-balance lookups start at
            ' the beginning of the fiscal year.
            tuki = CInt(Microsoft.VisualBasic.Left(Format(objKaiinn.Kisyunbi, "0000"), 2))
        End If
        ' JapaneseCalendar.GetEra numbers eras from 1, so wareki(eraCount - 1) picks the era name.
        ' An era number beyond the array falls back to two full-width spaces in place of the name.
        Dim d As DateTime = New DateTime(Year(CDate(FromDate_01)), Month(CDate(FromDate_01)), Microsoft.VisualBasic.DateAndTime.Day(CDate(FromDate_01)))
        eraCount = jc.GetEra(d)
        If eraCount > wareki.Length Then
            Str_DateTRUE = "　　" & jc.GetYear(d).ToString("00") & "年" & Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Format(objKaiinn.Kisyunbi, "0000")), 2) & "月" & Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Trim(CStr(objKaiinn.Kisyunbi)), 2) & "日"
        Else
            Str_DateTRUE = wareki(eraCount - 1) & jc.GetYear(d).ToString("00") & "年" & CStr(Month(CDate(FromDate_01))) & "月" & CStr(Microsoft.VisualBasic.DateAndTime.Day(CDate(FromDate_01))) & "日"
        End If

        ' Str_DateTRUE2, built from the period end, is the string the inserts use. Every wareki
        ' entry and the fallback are two characters long, so characters 1-2 always hold the era
        ' (DENPYO_NENGO) and characters 3-4 the two-digit era year (DENPYO_NEN).
        d = New DateTime(Year(CDate(ToDate_02)), Month(CDate(ToDate_02)), Microsoft.VisualBasic.DateAndTime.Day(CDate(ToDate_02)))
        eraCount = jc.GetEra(d)
        If eraCount > wareki.Length Then
            Str_DateTRUE2 = "　　" & jc.GetYear(d).ToString("00") & "年" & Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Format(objKaiinn.Kisyunbi, "0000")), 2) & "月" & Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Trim(CStr(objKaiinn.Kisyunbi)), 2) & "日"
        Else
            Str_DateTRUE2 = wareki(eraCount - 1) & jc.GetYear(d).ToString("00") & "年" & CStr(Month(CDate(ToDate_02))) & "月" & CStr(Microsoft.VisualBasic.DateAndTime.Day(CDate(ToDate_02))) & "日"
        End If

        ' Two read connections let the left and right account readers stay open together while the
        ' loop advances them in step. Every return path below closes both.
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "aoiro5_h.mdb"
        cn.Open()

        cn2.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "aoiro5_h.mdb"
        cn2.Open()

        ' Left-column accounts have KAMOKU_ZAN = 0, KAMOKU_YOBI5 = 0 and a positive KAMOKU_TAIGNO,
        ' and are read in KAMOKU_TAIGNO order.
        SQL = ""
        SQL = SQL & "Select "
        SQL = SQL & "MKAMOKU_CD,"
        SQL = SQL & "KAMOKU_CD,"
        SQL = SQL & "KAMOKU_TAINAME"
        SQL = SQL & " From MST_KAMOKU"
        SQL = SQL + " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        SQL = SQL + " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        SQL = SQL & " And KAMOKU_YOBI5 = 0"
        SQL = SQL & " And KAMOKU_TAIGNO > 0"
        SQL = SQL & " And KAMOKU_ZAN = 0"
        SQL = SQL & " Order By KAMOKU_TAIGNO"
        Try
            cm = New OleDb.OleDbCommand(SQL, cn)
            dr = cm.ExecuteReader
        Catch err
            MessageBox.Show(err.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Return -1
        End Try

        ' Right-column accounts use the same filter with KAMOKU_ZAN = 1 and are read on cn2.
        SQL = ""
        SQL = SQL & "Select "
        SQL = SQL & "MKAMOKU_CD,"
        SQL = SQL & "KAMOKU_CD,"
        SQL = SQL & "KAMOKU_TAINAME"
        SQL = SQL & " From MST_KAMOKU"
        SQL = SQL + " Where KAIINN_NO = " & objKaiinn.KaiinnNo
        SQL = SQL + " And KAIINN_SNO = " & objKaiinn.KaiinnSno
        SQL = SQL & " And KAMOKU_YOBI5 = 0"
        SQL = SQL & " And KAMOKU_TAIGNO > 0"
        SQL = SQL & " And KAMOKU_ZAN = 1"
        SQL = SQL & " Order By KAMOKU_TAIGNO"
        Try
            cm = New OleDb.OleDbCommand(SQL, cn2)
            dr2 = cm.ExecuteReader
        Catch err
            MessageBox.Show(err.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Return -1
        End Try

        ' SYLAL_NO numbering starts at 1 on every call, so in a multi-month run each month's rows
        ' restart at 1 and differ by their DENPYO_TUKI and DENPYO_DATE values.
        Insert_Count = 1

        ' The Goukei_* values total the left column and the Goukei_*2 values total the right
        ' column. Both sets feed the balancing row and the final totals row.
        Goukei_Zen = 0 : Goukei_Karikata_1 = 0 : Goukei_Kasikata_1 = 0 : Goukei_Zan_1 = 0
        Goukei_Zen2 = 0 : Goukei_Karikata_2 = 0 : Goukei_Kasikata_2 = 0 : Goukei_Zan_2 = 0

        ' Rows of the two lists are paired by position in KAMOKU_TAIGNO order. The loop runs to
        ' the end of the longer list; a side whose list has ended is printed blank and adds 0.
        Do
            ' Read returns False once a list is exhausted, and the two flags then keep that side's
            ' reader and fields untouched.
            Left_Ari = dr.Read()
            Right_Ari = dr2.Read()
            If Left_Ari = False And Right_Ari = False Then
                Exit Do
            End If
            ' Figures are reset on every pass, so an exhausted side adds zeros to the totals and
            ' writes zero figures for its half of the row.
            ZenKei_Sagaku = 0 : Karikata_1 = 0 : Kasikata_1 = 0 : Zan_1 = 0
            ZenKei_Zen = 0 : Karikata_2 = 0 : Kasikata_2 = 0 : Zan_2 = 0
            If Left_Ari Then
            ' The account code is padded to two digits, e.g. "5" becomes "05", before it reaches
            ' the balance helpers.
            kamoku_cd = Format(CInt(NCK(dr("KAMOKU_CD").ToString, "0")), "00")
            ' The opening balance is looked up as of the period start (year, tuki and fiscal start
            ' day as yyyyMMdd). Only the third output, ZenKei_Sagaku, is used afterwards.
            rtn = fnApp_ZenZan(objKaiinn.KaiinnSno, kamoku_cd, Format(CInt(Nen), "0000") & Format(tuki, "00") & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2), ZenKei_Karikata, ZenKei_Kasikata, ZenKei_Sagaku, 1)
            If rtn <> 0 Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                If cn2.State = ConnectionState.Open Then
                    cn2.Close()
                End If
                Return -1
            End If
            ' Year mode sums debits and credits over the whole fiscal year through
            ' fnApp_ZenKeiNenkan. Month mode passes the period bounds FromDate_02 to ToDate_01 to
            ' fnApp_ZenKei2.
            If optNen.Checked = True Then
                rtn = fnApp_ZenKeiNenkan(kamoku_cd, CInt(Nen), Karikata_1, Kasikata_1, 1)
            Else
                rtn = fnApp_ZenKei2(kamoku_cd, CInt(Nen), CInt(tuki), FromDate_02, ToDate_01, Karikata_1, Kasikata_1, 1, 1)
            End If
            If rtn <> 0 Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                If cn2.State = ConnectionState.Open Then
                    cn2.Close()
                End If
                Return -1
            End If
            ' The left-column closing balance grows with debits: opening 100, debits 30 and
            ' credits 10 give 120.
            Zan_1 = ZenKei_Sagaku + Karikata_1 - Kasikata_1
            End If
            If Right_Ari Then
            mkamoku_cd = Format(CInt(NCK(dr2("KAMOKU_CD").ToString, "0")), "00")
            ' Runs the same lookups for the right column. The opening balance lands in ZenKei_Zen,
            ' and the other two outputs are not read.
            rtn = fnApp_ZenZan(objKaiinn.KaiinnSno, mkamoku_cd, Format(CInt(Nen), "0000") & Format(tuki, "00") & Microsoft.VisualBasic.Right(Format(objKaiinn.Kisyunbi, "0000"), 2), ZenKei_Kasi, ZenKei_Zan, ZenKei_Zen, 1)
            If rtn <> 0 Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                If cn2.State = ConnectionState.Open Then
                    cn2.Close()
                End If
                Return -1
            End If
            If optNen.Checked = True Then
                rtn = fnApp_ZenKeiNenkan(mkamoku_cd, CInt(Nen), Karikata_2, Kasikata_2, 1)
            Else
                rtn = fnApp_ZenKei2(mkamoku_cd, CInt(Nen), CInt(tuki), FromDate_02, ToDate_01, Karikata_2, Kasikata_2, 1, 1)
            End If
            If rtn <> 0 Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                If cn2.State = ConnectionState.Open Then
                    cn2.Close()
                End If
                Return -1
            End If
            ' The right-column closing balance grows with credits: opening 100, debits 30 and
            ' credits 10 give 80.
            Zan_2 = ZenKei_Zen - Karikata_2 + Kasikata_2
            End If
            ' The right account whose MKAMOKU_CD is 5400 is not taken from the ledger. Its figures
            ' are replaced so that, for the rows read so far including this one, the right
            ' column's opening and closing totals equal the left column's. AndAlso keeps dr2 from
            ' being read after its list has ended.
            If Right_Ari AndAlso NCK(dr2("MKAMOKU_CD").ToString, "") = "5400" Then
                Goukei_Zen = Goukei_Zen + ZenKei_Sagaku
                Goukei_Karikata_1 = Goukei_Karikata_1 + Karikata_1
                Goukei_Kasikata_1 = Goukei_Kasikata_1 + Kasikata_1
                Goukei_Zan_1 = Goukei_Zan_1 + Zan_1
                ' Example: left opening total 1000, right opening total so far 700, left closing
                ' total 1200 and right closing total so far 800 give opening 300 and closing 400.
                ZenKei_Zen = Goukei_Zen - Goukei_Zen2 : Zan_2 = Goukei_Zan_1 - Goukei_Zan_2
                ' An opening above the closing is shown as a debit of the difference, a lower one
                ' as a credit, and equal values as neither, so closing = opening - debit + credit
                ' still holds. In the example, 300 < 400 gives a credit of 100, and 300 - 0 + 100
                ' = 400.
                If ZenKei_Zen > Zan_2 Then
                    Karikata_2 = fnAbs(ZenKei_Zen, Zan_2) : Kasikata_2 = 0
                ElseIf ZenKei_Zen < Zan_2 Then
                    Karikata_2 = 0 : Kasikata_2 = fnAbs(ZenKei_Zen, Zan_2)
                Else
                    Karikata_2 = 0 : Kasikata_2 = 0
                End If
                Goukei_Zen2 = Goukei_Zen2 + ZenKei_Zen : Goukei_Karikata_2 = Goukei_Karikata_2 + Karikata_2 : Goukei_Kasikata_2 = Goukei_Kasikata_2 + Kasikata_2
                Goukei_Zan_2 = Goukei_Zan_2 + Zan_2
            Else
                ' Ordinary pairs add both sides' figures to the running totals as computed.
                Goukei_Zen = Goukei_Zen + ZenKei_Sagaku
                Goukei_Karikata_1 = Goukei_Karikata_1 + Karikata_1
                Goukei_Kasikata_1 = Goukei_Kasikata_1 + Kasikata_1
                Goukei_Zan_1 = Goukei_Zan_1 + Zan_1
                Goukei_Zen2 = Goukei_Zen2 + ZenKei_Zen : Goukei_Karikata_2 = Goukei_Karikata_2 + Karikata_2 : Goukei_Kasikata_2 = Goukei_Kasikata_2 + Kasikata_2
                Goukei_Zan_2 = Goukei_Zan_2 + Zan_2
            End If
            ' Each row carries the left and right account at the same position, with a blank name
            ' on an exhausted side. DENPYO_TUKI and DENPYO_HI come from characters 5-6 and 7-8 of
            ' ToDate_01, and DENPYO_DATE is ToDate_01 written unquoted.
            SQL = ""
            SQL = SQL & "Insert Into REP_04("
            SQL = SQL & "SYLAL_NO,"
            SQL = SQL & "KAIINN_NO,"
            SQL = SQL & "KAIINN_SNO,"
            SQL = SQL & "DENPYO_NEN,"
            SQL = SQL & "DENPYO_TUKI,"
            SQL = SQL & "DENPYO_HI,"
            SQL = SQL & "DENPYO_DATE,"
            SQL = SQL & "SYOGO,"
            SQL = SQL & "NAME_01,"
            SQL = SQL & "ZENZAN_01,"
            SQL = SQL & "KARI_01,"
            SQL = SQL & "KASI_01,"
            SQL = SQL & "ZAN_01,"
            SQL = SQL & "NAME_02,"
            SQL = SQL & "ZENZAN_02,"
            SQL = SQL & "KARI_02,"
            SQL = SQL & "KASI_02,"
            SQL = SQL & "ZAN_02,"
            SQL = SQL & "DENPYO_NENGO"
            SQL = SQL & ") VALUES ("
            SQL = SQL & Insert_Count & ","
            SQL = SQL & objKaiinn.KaiinnNo & ","
            SQL = SQL & objKaiinn.KaiinnSno & ","
            SQL = SQL & NCK(Trim(Mid(Str_DateTRUE2, 3, 2)), "NULL") & ","
            SQL = SQL & Mid(ToDate_01, 5, 2) & ","
            SQL = SQL & Microsoft.VisualBasic.Right(ToDate_01, 2) & ","
            SQL = SQL & ToDate_01 & ","
            SQL = SQL & VC2(objKaiinn.Syougou) & ","
            SQL = SQL & VC2(If(Left_Ari, NCK(dr("KAMOKU_TAINAME").ToString, ""), "")) & ","
            SQL = SQL & CStr(ZCK(ZenKei_Sagaku, "NULL")) & ","
            SQL = SQL & CStr(ZCK(Karikata_1, "NULL")) & ","
            SQL = SQL & CStr(ZCK(Kasikata_1, "NULL")) & ","
            SQL = SQL & CStr(ZCK(Zan_1, "NULL")) & ","
            SQL = SQL & VC2(If(Right_Ari, NCK(dr2("KAMOKU_TAINAME").ToString, ""), "")) & ","
            SQL = SQL & CStr(ZCK(ZenKei_Zen, "NULL")) & ","
            SQL = SQL & CStr(ZCK(Karikata_2, "NULL")) & ","
            SQL = SQL & CStr(ZCK(Kasikata_2, "NULL")) & ","
            SQL = SQL & CStr(ZCK(Zan_2, "NULL")) & ","
            SQL = SQL & VC2(Microsoft.VisualBasic.Left(Str_DateTRUE2, 2))
            SQL = SQL & ")"
            Try
                ' Inserts run on the caller's connection inside its transaction, so a failure in
                ' this month or a later one lets fnReportControl roll back every row written in
                ' this run.
                cm = New OleDb.OleDbCommand(SQL, cnUpdate)
                cm.Transaction = tran
                cm.ExecuteNonQuery()
            Catch ex
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                If cn2.State = ConnectionState.Open Then
                    cn2.Close()
                End If
                Return -1
            End Try
            Insert_Count = Insert_Count + 1
        Loop

        ' The closing totals row is numbered after the last pair and labelled 合    計 on both
        ' sides. The right total includes the balancing row, if present, at its adjusted values.
        SQL = ""
        SQL = SQL & "Insert Into REP_04("
        SQL = SQL & "SYLAL_NO,"
        SQL = SQL & "KAIINN_NO,"
        SQL = SQL & "KAIINN_SNO,"
        SQL = SQL & "DENPYO_NEN,"
        SQL = SQL & "DENPYO_TUKI,"
        SQL = SQL & "DENPYO_HI,"
        SQL = SQL & "DENPYO_DATE,"
        SQL = SQL & "SYOGO,"
        SQL = SQL & "NAME_01,"
        SQL = SQL & "ZENZAN_01,"
        SQL = SQL & "KARI_01,"
        SQL = SQL & "KASI_01,"
        SQL = SQL & "ZAN_01,"
        SQL = SQL & "NAME_02,"
        SQL = SQL & "ZENZAN_02,"
        SQL = SQL & "KARI_02,"
        SQL = SQL & "KASI_02,"
        SQL = SQL & "ZAN_02,"
        SQL = SQL & "DENPYO_NENGO"
        SQL = SQL & ") VALUES ("
        SQL = SQL & Insert_Count & ","
        SQL = SQL & objKaiinn.KaiinnNo & ","
        SQL = SQL & objKaiinn.KaiinnSno & ","
        SQL = SQL & NCK(Trim(Mid(Str_DateTRUE2, 3, 2)), "NULL") & ","
        SQL = SQL & Mid(ToDate_01, 5, 2) & ","
        SQL = SQL & Microsoft.VisualBasic.Right(ToDate_01, 2) & ","
        SQL = SQL & ToDate_01 & ","
        SQL = SQL & VC2(objKaiinn.Syougou) & ","
        SQL = SQL & "'合    計',"
        SQL = SQL & CStr(ZCK(Goukei_Zen, "NULL")) & ","
        SQL = SQL & CStr(ZCK(Goukei_Karikata_1, "NULL")) & ","
        SQL = SQL & CStr(ZCK(Goukei_Kasikata_1, "NULL")) & ","
        SQL = SQL & CStr(ZCK(Goukei_Zan_1, "NULL")) & ","
        SQL = SQL & "'合    計',"
        SQL = SQL & CStr(ZCK(Goukei_Zen2, "NULL")) & ","
        SQL = SQL & CStr(ZCK(Goukei_Karikata_2, "NULL")) & ","
        SQL = SQL & CStr(ZCK(Goukei_Kasikata_2, "NULL")) & ","
        SQL = SQL & CStr(ZCK(Goukei_Zan_2, "NULL")) & ","
        SQL = SQL & VC2(Microsoft.VisualBasic.Left(Str_DateTRUE2, 2))
        SQL = SQL & ")"

        Try
            cm = New OleDb.OleDbCommand(SQL, cnUpdate)
            cm.Transaction = tran
            cm.ExecuteNonQuery()
        Catch ex
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            If cn2.State = ConnectionState.Open Then
                cn2.Close()
            End If
            Return -1

        End Try

        ' On success only the read connections are closed; the transaction stays open for the
        ' caller to commit.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        If cn2.State = ConnectionState.Open Then
            cn2.Close()
        End If
        Return 0

    End Function
#End Region

#Region "レポート制御"
    '----------------------------------------------------------------------
    ' 機能      : レポート制御　メイン処理
    '
    ' 返り値    : int
    '
    ' 機能説明  : 
    '
    ' 備考      :
    '----------------------------------------------------------------------
    Public Function fnReportControl(ByVal Idx As Integer) As Integer
        ' Clears REP_04, fills it inside one transaction, then prints Rep_04 (Idx 0) or previews
        ' it (any other Idx). Returns 0 on success, -1 on failure (after a rollback where inserts
        ' ran), and 1 when the month range is rejected, which both buttons report as invalid start
        ' and end months.
        Dim rep04 As New Rep_04
        Dim cn As New OleDb.OleDbConnection
        Dim rtn As Integer
        Dim StartDate, EndDate As String
        Dim Tran As OleDb.OleDbTransaction
        Dim i As Integer

        '既存のデータを削除する
        rtn = fnReportDataDelete()
        ' The delete has already been committed when this check runs; on failure nothing else is
        ' done.
        If rtn <> 0 Then Return -1

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "aoiro5_h.mdb"
        cn.Open()

        ' All inserts for every month share this transaction and are committed once at the end.
        Tran = cn.BeginTransaction()

        '１ヶ月単位の範囲の確認
        If optTuki.Checked = True Then
            ' fnApp_ConvNen's result is used as a year number elsewhere in this file (CInt(Nen)),
            ' so StartDate and EndDate hold the years that the start and end months fall in,
            ' compared here as strings.
            StartDate = fnApp_ConvNen(objKaiinn.Kisyunbi, objKaiinn.Nen, Format(CInt(txtTuki.Text), "00") & "01")
            EndDate = fnApp_ConvNen(objKaiinn.Kisyunbi, objKaiinn.Nen, Format(CInt(txtTuki2.Text), "00") & "01")
            ' When the end month falls in a later year, the range wraps over the year end, e.g.
            ' start 10 and end 3 insert months 10, 11, 12, 1, 2, 3 in that order.
            If EndDate > StartDate Then
                For i = CInt(txtTuki.Text) To 12
                    rtn = fnReportDataInsert(cn, Tran, i)
                    If rtn <> 0 Then
                        Tran.Rollback()
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                Next

                For i = 1 To CInt(txtTuki2.Text)
                    rtn = fnReportDataInsert(cn, Tran, i)
                    If rtn <> 0 Then
                        Tran.Rollback()
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                Next
            ElseIf EndDate = StartDate Then
                ' When both months fall in the same year, a start after the end (e.g. 9 to 4) is
                ' rejected with 1; otherwise each month from start to end is inserted in order.
                If CInt(txtTuki.Text) > CInt(txtTuki2.Text) Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                    End If
                    Return 1
                End If
                For i = CInt(txtTuki.Text) To CInt(txtTuki2.Text)
                    rtn = fnReportDataInsert(cn, Tran, i)
                    If rtn <> 0 Then
                        Tran.Rollback()
                        If cn.State = ConnectionState.Open Then
                            cn.Close()
                        End If
                        Return -1
                    End If
                Next
            Else
                ' An end year earlier than the start year is rejected with 1.
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Return 1
            End If
        Else
            ' Year mode needs only one call; the month argument 1 is replaced inside
            ' fnReportDataInsert by the fiscal start month.
            rtn = fnReportDataInsert(cn, Tran, 1)
            If rtn <> 0 Then
                Tran.Rollback()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                Return -1
            End If
        End If

        ' The commit is reached only after every call has returned 0.
        Tran.Commit()
        cn.Close()

        ' Idx 0 renders the report and prints its document with no preview. Any other value
        ' renders it into frmPreview's viewer and shows that form modally, so the disposal below
        ' waits until the preview is closed.
        If Idx = 0 Then
            rep04.Run(False)
            rep04.Document.Print(False, False, False)
        Else
            'レポート実行
            rep04.Run()
            '---プレビュー
            frmPreview.ARViewer1.Document = rep04.Document
            frmPreview.Refresh()
            frmPreview.ShowDialog()
        End If

        rep04.Dispose()
        rep04 = Nothing

        Return 0

    End Function
#End Region

#End Region

    '印刷確認画面
    Private Sub frmJ700_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    End Sub

    ''' <summary>
    ''' Because Load sets KeyPreview, Enter pressed in any child control arrives here. It moves
    ''' focus to the next tab-stop control, wrapping after the last, and is marked handled so the
    ''' control does not process it.
    ''' </summary>
    Private Sub frmJ700_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub frmJ700_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rtn As Integer
        Dim MessageTxt As String

        Me.Text = "青色会計ソフトVer5.0<貸借対照表>"
        Me.KeyPreview = True

        ' Ends the whole application if another process with the same name is already running.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("アプリケーションは既に起動されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If
        '会員情報クラスのインスタンス化
        objKaiinn = New clsKaiinn
        ' Both objects are created before the fnApp_GetKaiinnInfo call below and before the report
        ' methods, which read objKaiinn.
        objKamoku = New clsKamoku

        '会員情報の取得
        Cursor = Cursors.WaitCursor
        ' Called with empty member and branch arguments. A result of 1 shows a missing-member
        ' message and ends the application; any other non-zero result ends it silently.
        rtn = fnApp_GetKaiinnInfo("", "")
        Cursor = Cursors.Default

        '会員情報が取得できない場合エラーメッセージを表示
        If rtn = 1 Then
            Beep()
            MessageTxt = "会員情報がありません。"
            MessageBox.Show(MessageTxt, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        ElseIf rtn <> 0 Then
            End
        End If

        ' The branch number defaults to 1; fnReportDataInsert passes this text on to
        ' fnApp_GetKaiinnInfo.
        txtSNo.Text = "1"

        Me.ActiveControl = txtTuki

    End Sub

    Private Sub txtTuki_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTuki.KeyPress
        ' Keystroke filtering for the start month is delegated to fnAppChkTextBox with arguments 2
        ' and 0; txtTuki2 uses the same values and txtSNo uses 1 and 0.
        Call fnAppChkTextBox(txtTuki, e, 2, 0)
    End Sub

    Private Sub txtTuki_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTuki.MouseDown
        ' A click selects the whole text so that typing replaces it.
        txtTuki.SelectAll()
    End Sub

    Private Sub txtTuki_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTuki.TextChanged
    End Sub

    Private Sub txtSNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSNo.KeyPress
        Call fnAppChkTextBox(txtSNo, e, 1, 0)
    End Sub

    Private Sub txtSNo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSNo.MouseDown
        txtSNo.SelectAll()
    End Sub

    Private Sub txtSNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSNo.TextChanged
    End Sub

    Private Sub txtTuki_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTuki.Validating
        If txtTuki.Text <> "" Then
            ' Pads the month to two digits, e.g. "3" becomes "03"; empty text is left as it is.
            txtTuki.Text = Format(CInt(txtTuki.Text), "00")
        End If
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        '終了
        Me.Close()
    End Sub

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        Dim rtn As Integer

        ' In month mode both months must be present and lie in 1-12; their order and year span are
        ' checked later in fnReportControl. Year mode skips these checks because optNen_Click
        ' clears and disables the boxes.
        If optTuki.Checked = True Then
            If txtTuki.Text = "" Then
                MessageBox.Show("開始月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki.SelectAll()
                txtTuki.Focus()
                Exit Sub
            End If
            If txtTuki2.Text = "" Then
                MessageBox.Show("終了月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki2.SelectAll()
                txtTuki2.Focus()
                Exit Sub
            End If
            If CInt(txtTuki.Text) < 1 Or CInt(txtTuki.Text) > 12 Then
                MessageBox.Show("開始月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki.SelectAll()
                txtTuki.Focus()
                Exit Sub
            End If
            If CInt(txtTuki2.Text) < 1 Or CInt(txtTuki2.Text) > 12 Then
                MessageBox.Show("終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki2.SelectAll()
                txtTuki2.Focus()
                Exit Sub
            End If
        End If
        ' The branch number is required in both modes.
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        ' 1 asks for a preview. Only a result of 1, the rejected range, gets a message here.
        rtn = fnReportControl(1)
        If rtn = 1 Then
            MessageBox.Show("開始月、終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtTuki.SelectAll()
            txtTuki.Focus()
            Cursor = Cursors.Default : Exit Sub
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub optTuki_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNen.CheckedChanged, optTuki.CheckedChanged
    End Sub

    ''' <summary>
    ''' Handles clicks on both option buttons. Month mode enables the month boxes; year mode
    ''' disables and clears them.
    ''' </summary>
    Private Sub optNen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNen.Click, optTuki.Click
        Dim ToDate_01 As String
        Dim ToMonth As String

        ToDate_01 = fnApp_KaikeiLastDate(objKaiinn.Nen)
        ToMonth = Mid(ToDate_01, 5, 2)
        If optTuki.Checked = True Then       '月単位チェック時
            lblTuki.Enabled = True
            txtTuki.Enabled = True
            txtTuki2.Enabled = True
            txtTuki.Focus()
        Else            '年単位チェック時
            lblTuki.Enabled = False
            txtTuki.Enabled = False
            txtTuki2.Enabled = False
            txtTuki.Text = ""
            txtTuki2.Text = ""
            txtSNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same checks as cmdPrev, then passes 0 so that fnReportControl prints directly
    ''' instead of previewing.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim rtn As Integer

        If optTuki.Checked = True Then
            If txtTuki.Text = "" Then
                MessageBox.Show("開始月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki.SelectAll()
                txtTuki.Focus()
                Exit Sub
            End If
            If txtTuki2.Text = "" Then
                MessageBox.Show("終了月が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki2.SelectAll()
                txtTuki2.Focus()
                Exit Sub
            End If
            If CInt(txtTuki.Text) < 1 Or CInt(txtTuki.Text) > 12 Then
                MessageBox.Show("開始月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki.SelectAll()
                txtTuki.Focus()
                Exit Sub
            End If
            If CInt(txtTuki2.Text) < 1 Or CInt(txtTuki2.Text) > 12 Then
                MessageBox.Show("終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtTuki2.SelectAll()
                txtTuki2.Focus()
                Exit Sub
            End If
        End If
        If Trim(txtSNo.Text) = "" Then
            MessageBox.Show("枝番が指定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSNo.SelectAll()
            txtSNo.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        rtn = fnReportControl(0)
        If rtn = 1 Then
            MessageBox.Show("開始月、終了月の入力が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtTuki.SelectAll()
            txtTuki.Focus()
            Cursor = Cursors.Default : Exit Sub
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub txtTuki2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTuki2.KeyPress
        Call fnAppChkTextBox(txtTuki2, e, 2, 0)

    End Sub

    Private Sub txtTuki2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTuki2.MouseDown
        txtTuki2.SelectAll()
    End Sub

    Private Sub txtTuki2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTuki2.Validating
        If txtTuki2.Text <> "" Then
            ' The end month is padded like the start month, e.g. "1" becomes "01".
            txtTuki2.Text = Format(CInt(txtTuki2.Text), "00")
        End If
    End Sub

End Class

' Builds the two ledger grids on this form from the Jet database through OleDb and fills them with
' the day's journal entries. fnSetNikkeihyouKamoku lays out sprdNikkei from the account master,
' with an incoming block, an 入金合計 row, an outgoing block and a final 出金合計 row, and stores the two
' total-row indices in glInpRow and glOutRow. fnDispFurikae loads journal rows into sprdFurikae
' for the day, month or year chosen in cmbHyoujiHani. fnSetNikkei then spreads the rows for the
' date in txtDenpyouTukihi into sprdNikkei, so it needs both earlier calls to have run. Column 14
' holds "1" on sprdNikkei rows that must stay locked, and the shared objKamoku is read right after
' each fnApp_GetKamokuInfo call.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports FarPoint.Win.Spread

Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

#Region "初期表示時、入金欄設定メソッド"

    ''' <summary>
    ''' 初期表示時、入金欄設定メソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnSetNikkei() As Integer

        Dim denpyouTukihi As String
        Dim HojyoF As Integer
        Dim InOutKbn As Integer

        Dim obj As New clsFurikaeData
        Dim r As Integer
        Dim c As Integer

        ' Kari2Cd and Kari4Cd take the first two and the last two characters of the debit
        ' four-digit code, and Kas2Cd and Kas4Cd do the same for the credit side.
        Dim Kari4Cd As String
        Dim Kari2Cd As String
        Dim Kas4Cd As String
        Dim Kas2Cd As String
        Dim KariKamokuName As String
        Dim KasiKamokuName As String

        ' Every call rebuilds the grid from scratch, so the cash totals and the consumption-tax
        ' inputs are reset before any row is placed.
        lblNyuGenkin.Text = "0"
        lblSyutuGenkin.Text = "0"

        txtKajiSyouhi.Text = ""
        txtKajiSyouhi.Enabled = True
        cmbKajiSyouhi.Enabled = True

        ' Clears the input columns 0–4 and 9–13 on every row but keeps columns 5–8 and the column
        ' 14 lock flag, which fnSetNikkeihyouKamoku wrote when it laid out the rows.
        sprdNikkei.Sheets(0).Cells(0, 0, sprdNikkei.Sheets(0).RowCount - 1, 4).Value = ""
        sprdNikkei.Sheets(0).Cells(0, 9, sprdNikkei.Sheets(0).RowCount - 1, 13).Value = ""

        ' Counts the entries routed to fnKaji in this pass. The counter lives in the label and
        ' decides below whether manual consumption-tax entry stays open.
        lblKajiSyouhiMeisai.Text = "0"

        '入金合計欄
        If glInpRow > 0 Then
            ' Unlocks columns 0–2 and 4 of the rows above the 入金合計 row, which undoes locks from a
            ' previous pass. For example, glInpRow = 5 unlocks rows 0–4. Rows flagged in column 14
            ' are locked again at the end.
            sprdNikkei.Sheets(0).Cells(0, 0, glInpRow - 1, 2).Locked = False
            sprdNikkei.Sheets(0).Cells(0, 4, glInpRow - 1, 4).Locked = False
        End If

        '出金合計欄
        If glOutRow > 0 And (glInpRow + 1 <> glOutRow) Then
            ' Opens the outgoing block between the two total rows. The check skips this when 出金合計
            ' directly follows 入金合計, for example glInpRow = 5 and glOutRow = 6, because no
            ' outgoing rows exist then.
            sprdNikkei.Sheets(0).Cells(glInpRow + 1, 0, glOutRow - 1, 2).Locked = False
            sprdNikkei.Sheets(0).Cells(glInpRow + 1, 4, glOutRow - 1, 4).Locked = False
        End If

        ' Walks every journal row that fnDispFurikae loaded. SetFurikaeObj copies row r into the
        ' single obj, which is reused on each iteration.
        For r = 0 To sprdFurikae.Sheets(0).RowCount - 1

            SetFurikaeObj(r, obj)

            ' Rows with a zero amount are skipped and add nothing to any cell or total.
            If obj.金額 = 0 Then
            Else
                ' Turns the date into "MM/DD" so it can be compared with the text box. A value
                ' without a slash is taken as "MMDD", from its left two and right two characters.
                If InStr(obj.月日, "/") > 0 Then
                    denpyouTukihi = obj.月日
                Else
                    denpyouTukihi = Microsoft.VisualBasic.Left(obj.月日, 2) & "/" & Microsoft.VisualBasic.Right(obj.月日, 2)
                End If

                ' Only entries for the date in txtDenpyouTukihi are placed. In month or year
                ' display the other loaded rows are ignored here.
                If Trim(txtDenpyouTukihi.Text) = denpyouTukihi Then

                    ' A blank debit code is treated as "00" + "00". Otherwise the code is split,
                    ' so "1234" gives Kari2Cd "12" and Kari4Cd "34".
                    If Trim(obj.借方4桁コード) = "" Then
                        Kari2Cd = "00"
                        Kari4Cd = "00"
                    Else
                        Kari2Cd = Microsoft.VisualBasic.Left(obj.借方4桁コード, 2)
                        Kari4Cd = Microsoft.VisualBasic.Right(obj.借方4桁コード, 2)
                    End If

                    '科目情報取得
                    c = fnApp_GetKamokuInfo(lblKaiinnNo.Text, txtSNo.Text, Kari2Cd & Kari4Cd)
                    ' The debit name and the Yobi4 value must be copied out of objKamoku now,
                    ' because the credit lookup below overwrites the same object.
                    KariKamokuName = objKamoku.Kamoku_Name
                    InOutKbn = objKamoku.Yobi4

                    ' The credit code is split the same way, and blank again becomes "00" + "00".
                    If Trim(obj.貸方4桁コード) = "" Then
                        Kas2Cd = "00"
                        Kas4Cd = "00"
                    Else
                        Kas2Cd = Microsoft.VisualBasic.Left(obj.貸方4桁コード, 2)
                        Kas4Cd = Microsoft.VisualBasic.Right(obj.貸方4桁コード, 2)
                    End If

                    '科目情報取得
                    c = fnApp_GetKamokuInfo(lblKaiinnNo.Text, txtSNo.Text, Kas2Cd & Kas4Cd)
                    KasiKamokuName = objKamoku.Kamoku_Name

                    ' HojyoF stays 0 while the entry has not been placed in any row; a nonzero
                    ' value stops the fallbacks below.
                    HojyoF = 0

                    ' When objKaiinn.Div is 0 and either side is code 55/02, the entry goes to
                    ' fnKaji instead of Dataset. fnSetNikkeihyouKamoku uses the same code "5502"
                    ' to preset cmbKajiSyouhi.
                    If objKaiinn.Div = 0 And _
                       ((Kas2Cd = "55" And Kas4Cd = "02") Or (Kari2Cd = "55" And Kari4Cd = "02")) Then

                        ' The result of fnKaji is not used. HojyoF is forced to 1, so neither the
                        ' Dataset retry nor the cash totals apply to this entry.
                        c = fnKaji(Kari2Cd, Kari4Cd, Kas2Cd, Kas4Cd, obj.金額, obj.税区分コード)

                        HojyoF = 1
                        lblKajiSyouhiMeisai.Text = CInt(lblKajiSyouhiMeisai.Text) + 1
                        ' One such entry leaves the text box and the combo editable. A second one
                        ' raises the count to 2 and disables both.
                        If CInt(lblKajiSyouhiMeisai.Text) >= 2 Then
                            txtKajiSyouhi.Enabled = False
                            cmbKajiSyouhi.Enabled = False
                        End If

                    Else

                        ' Picks a block for the entry. It goes to the outgoing rows glInpRow+1 to
                        ' glOutRow-1, keyed by the debit code and showing the credit name, when
                        ' 入出力区分 is 2, or when it is 0 and the debit account's Yobi4 is 2, 3 or 5
                        ' or the debit prefix is 57 or 32. Otherwise it goes to the incoming rows
                        ' 0 to glInpRow-1, keyed by the credit code and showing the debit name.
                        If obj.入出力区分 = 2 Or (obj.入出力区分 = 0 And (InOutKbn = 2 Or InOutKbn = 3 Or InOutKbn = 5 Or Kari2Cd = "57" Or Kari2Cd = "32")) Then
                            HojyoF = Dataset(Kari2Cd, Kari4Cd, Kas2Cd, Kas4Cd, KasiKamokuName, obj, glInpRow + 1, glOutRow - 1)
                        Else
                            HojyoF = Dataset(Kas2Cd, Kas4Cd, Kari2Cd, Kari4Cd, KariKamokuName, obj, 0, glInpRow - 1)
                        End If

                    End If

                    ' If the first placement left HojyoF at 0, the entry is tried once more in the
                    ' outgoing block keyed by the debit code. After an outgoing first try, this
                    ' repeats the same call.
                    If HojyoF = 0 Then
                        HojyoF = Dataset(Kari2Cd, Kari4Cd, Kas2Cd, Kas4Cd, KasiKamokuName, obj, glInpRow + 1, glOutRow - 1)
                    End If

                    ' An entry placed nowhere only changes the cash labels. A debit code of 11/00
                    ' adds to 入金 and a credit code of 11/00 adds to 出金. The label text is read
                    ' back through NCK and CDec, so "1,200" plus 300 shows "1,500".
                    If HojyoF = 0 Then

                        If Kari2Cd = "11" And Kari4Cd = "00" Then
                            lblNyuGenkin.Text = Format(CDec(NCK(Trim(lblNyuGenkin.Text), "0")) + obj.金額, "#,##0")
                        ElseIf Kas2Cd = "11" And Kas4Cd = "00" Then
                            lblSyutuGenkin.Text = Format(CDec(NCK(Trim(lblSyutuGenkin.Text), "0")) + obj.金額, "#,##0")
                        End If

                    End If

                End If

            End If

        Next

        ' Locks columns 0–4 again on every row flagged "1" in column 14. This covers the total
        ' rows, rows with a blank header and sub-account rows, which the unlock steps above
        ' opened.
        For r = 0 To sprdNikkei.Sheets(0).RowCount - 1
            If sprdNikkei.Sheets(0).Cells(r, 14).Value = "1" Then
                sprdNikkei.Sheets(0).Cells(r, 0, r, 4).Locked = True
            End If
        Next

        ' Returns 0 on every path, because no step here reports a failure.
        fnSetNikkei = 0

    End Function

#End Region

#Region "帳簿表示処理メソッド"

    ''' <summary>
    ''' 初期表示メソッド（帳簿表示処理）
    ''' </summary>
    ''' <param name="nen_NikkeiHiduke">年月日</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnDispFurikae(ByVal nen_NikkeiHiduke As String) As Integer

        ' Fills sprdFurikae from DAT_SIWAKE joined twice to MST_KAMOKU (B for the debit side, C
        ' for the credit side) and once to MST_ZEIKUBUN (D). It returns -1 on an exception, 1 when
        ' no row matched and 0 otherwise.
        Dim DbCon As New OleDbConnection
        Dim MyCommand As OleDbCommand
        Dim DA As New OleDbDataAdapter
        Dim ds As New DataSet("仕訳")
        Dim str As String
        Dim struKari As String
        Dim struKasi As String
        Dim objKari As FarPoint.Win.Spread.CellType.TextCellType
        Dim myReader As OleDbDataReader
        Dim sheetView As SheetView
        Dim kikanYMD As String
        Dim sql As String
        Dim dtShouhi As New DataTable
        Dim dtKari As New DataTable
        Dim prmList As New List(Of String)
        objKari = New FarPoint.Win.Spread.CellType.TextCellType

        'DBオープン	
        DbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        sheetView = sprdFurikae.Sheets(0)
        'SQL文(消費税)
        sql = ""
        ' OleDb binds "?" placeholders by position, so each prmList.Add must follow its
        ' placeholder's order in the SQL text.
        sql = sql & "Select "
        sql = sql & "A.KAIINN_NO,"
        sql = sql & "A.KAIINN_SNO,"
        sql = sql & "A.DENPYO_NEN,"
        sql = sql & "A.DENPYO_TUKI,"
        sql = sql & "A.DENPYO_HI,"
        sql = sql & "A.DENPYO_DATE,"
        sql = sql & "A.DENPYO_SYL,"
        sql = sql & "A.KARI_MKAMOKU_CD,"
        sql = sql & "A.KARI_KAMOKU_CD,"
        sql = sql & "A.KARI_HOJYO_CD,"
        sql = sql & "A.DENPYO_INOUT,"
        sql = sql & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        sql = sql & "A.KASI_MKAMOKU_CD,"
        sql = sql & "A.KASI_KAMOKU_CD,"
        sql = sql & "A.KASI_HOJYO_CD,"
        sql = sql & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        sql = sql & "A.DENPYO_KINGAKU,"
        sql = sql & "A.DENPYO_TEKIYOU,"
        sql = sql & "A.AITESAKI_CD,"
        sql = sql & "A.ZEI_KUBUN_CD,"
        sql = sql & "A.TEKIYOU_CD,"
        sql = sql & "D.ZEI_KUBUN"
        'FROM句
        sql = sql & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_ZEIKUBUN D "
        'WHERE句
        sql = sql & " Where A.KAIINN_NO = ?"
        ' prmList collects the parameter values as text, in placeholder order, and they are bound
        ' all at once before the query runs.
        prmList.Add(lblKaiinnNo.Text)
        sql = sql & " And A.KAIINN_SNO = ?"
        prmList.Add(txtSNo.Text)

        ' For "日", DENPYO_DATE must equal the year followed by the left two and right two
        ' characters of txtDenpyouTukihi. Both "MM/DD" and "MMDD" therefore give MMDD.
        If cmbHyoujiHani.Text = "日" Then
            kikanYMD = nen_NikkeiHiduke
            kikanYMD = kikanYMD & Microsoft.VisualBasic.Left(Trim(txtDenpyouTukihi.Text), 2)
            kikanYMD = kikanYMD & Microsoft.VisualBasic.Right(Trim(txtDenpyouTukihi.Text), 2)
            sql = sql & " And A.DENPYO_DATE = ?"
            prmList.Add(kikanYMD)
        ElseIf cmbHyoujiHani.Text = "月" Then
            ' For "月", the year and the month, taken from the first two characters of the date
            ' box, are matched against separate columns.
            kikanYMD = Microsoft.VisualBasic.Left(Trim(txtDenpyouTukihi.Text), 2)
            sql = sql & " And A.DENPYO_NEN = ?"
            prmList.Add(nen_NikkeiHiduke)
            sql = sql & " And A.DENPYO_TUKI = ?"
            prmList.Add(kikanYMD)
        ElseIf cmbHyoujiHani.Text = "年" Then
            ' For "年", the range runs from lblNen followed by Kisyunbi padded to four digits (401
            ' gives "0401") up to the date returned by fnApp_KaikeiLastDate. Any other
            ' cmbHyoujiHani text adds no date condition at all.
            kikanYMD = lblNen.Text & Format(objKaiinn.Kisyunbi, "0000")
            Dim max_ki As String = fnApp_KaikeiLastDate(CInt(lblNen.Text))
            sql = sql & " And A.DENPYO_DATE >= ?"
            prmList.Add(kikanYMD)
            sql = sql & " And A.DENPYO_DATE <= ?"
            prmList.Add(max_ki)
        End If

        ' These are inner joins. An entry whose debit or credit MKAMOKU_CD has no master row for
        ' the member, or whose tax code has no D row, is left out of the grid.
        sql = sql & " And A.KAIINN_NO = B.KAIINN_NO"
        sql = sql & " And A.KAIINN_SNO = B.KAIINN_SNO"
        sql = sql & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        '貸方
        sql = sql & " And A.KAIINN_NO = C.KAIINN_NO"
        sql = sql & " And A.KAIINN_SNO = C.KAIINN_SNO"
        sql = sql & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"
        ' D is filtered by member number. This parameter is added after the date parameters
        ' because its placeholder comes after them in the text.
        sql = sql & " And D.KAIINN_NO=?"
        prmList.Add(lblKaiinnNo.Text)
        sql = sql & " And A.ZEI_KUBUN_CD = D.ZEI_KUBUN_CD"
        'ORDER BY句
        sql = sql & " Order By A.DENPYO_DATE,A.DENPYO_SYL"

        ' The sheet is emptied before reading. After a failure part-way through, the rows read so
        ' far stay in it.
        sheetView.RowCount = 0

        Try
            DbCon.Open()

            '消費税レコード取得
            MyCommand = New OleDbCommand(sql, DbCon)
            For Each prm As String In prmList
                ' Each parameter goes through CDbl, so a non-numeric value such as an empty txtSNo
                ' throws and the Catch returns -1. DENPYO_DATE is therefore compared as a number.
                MyCommand.Parameters.AddWithValue("?", CDbl(prm))
            Next
            myReader = MyCommand.ExecuteReader

            While myReader.Read
                ' Each record adds a row at the bottom and makes it the active row.
                sheetView.RowCount += 1					'行追加
                sheetView.ActiveRowIndex = sheetView.RowCount - 1
                ' Column layout: 0 month/day as two zero-padded parts, 1 amount, 3/4 debit code
                ' and name, 5/6 credit code and name, 7 summary, 8 in/out flag, 9 partner, 10 tax
                ' code, 11 "code：name", 12 summary code, 13 zero, 14 date, 15 serial. Column 2 is
                ' not written.
                sheetView.Cells(sheetView.RowCount - 1, 0).Value = Format(CInt(NCK(myReader.Item("DENPYO_TUKI").ToString, "0")), "00") & "/" & _
                                                                   Format(CInt(NCK(myReader.Item("DENPYO_HI").ToString, "0")), "00")
                sheetView.Cells(sheetView.RowCount - 1, 1).Value = CDec(NCK(myReader.Item("DENPYO_KINGAKU").ToString, "0"))
                ' The code shown is the two-digit account code, with the two-digit sub code
                ' appended only when it is not "0". Account 11 with sub code 0 gives "11", and
                ' with sub code 3 gives "1103".
                str = Format(CInt(NCK(myReader.Item("KARI_KAMOKU_CD").ToString, "0")), "00")
                If NCK(myReader.Item("KARI_HOJYO_CD").ToString, "0") <> "0" Then
                    str = str & Format(CInt(NCK(myReader.Item("KARI_HOJYO_CD").ToString, "0")), "00")
                End If
                sheetView.Cells(sheetView.RowCount - 1, 3).Value = str
                sheetView.Cells(sheetView.RowCount - 1, 4).Value = myReader.Item("KAMOKU_NAMEA").ToString
                str = Format(CInt(NCK(myReader.Item("KASI_KAMOKU_CD").ToString, "0")), "00")
                If NCK(myReader.Item("KASI_HOJYO_CD").ToString, "0") <> "0" Then
                    str = str & Format(CInt(NCK(myReader.Item("KASI_HOJYO_CD").ToString, "0")), "00")
                End If
                sheetView.Cells(sheetView.RowCount - 1, 5).Value = str
                sheetView.Cells(sheetView.RowCount - 1, 6).Value = myReader.Item("KAMOKU_NAMEB").ToString
                sheetView.Cells(sheetView.RowCount - 1, 8).Value = NCK(myReader.Item("DENPYO_INOUT").ToString, "0")
                sheetView.Cells(sheetView.RowCount - 1, 9).Value = CLng(NCK(myReader.Item("AITESAKI_CD").ToString, "0"))
                sheetView.Cells(sheetView.RowCount - 1, 10).Value = CInt(NCK(myReader.Item("ZEI_KUBUN_CD").ToString, "0"))
                sheetView.Cells(sheetView.RowCount - 1, 11).Value = NCK(myReader.Item("ZEI_KUBUN_CD").ToString, "0") & "：" & NCK(myReader.Item("ZEI_KUBUN").ToString, "")
                sheetView.Cells(sheetView.RowCount - 1, 12).Value = CLng(NCK(myReader.Item("TEKIYOU_CD").ToString, "0"))
                sheetView.Cells(sheetView.RowCount - 1, 7).Value = NCK(myReader.Item("DENPYO_TEKIYOU").ToString, "")
                sheetView.Cells(sheetView.RowCount - 1, 13).Value = 0
                sheetView.Cells(sheetView.RowCount - 1, 14).Value = NCK(myReader.Item("DENPYO_DATE").ToString, "")
                sheetView.Cells(sheetView.RowCount - 1, 15).Value = CLng(NCK(myReader.Item("DENPYO_SYL").ToString, "0"))
            End While

        Catch ex As Exception
            ' On any error the message is shown, the connection is closed and -1 is returned.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If DbCon.State = ConnectionState.Open Then
                DbCon.Close()
            End If
            fnDispFurikae = -1
            Exit Function
        End Try

        ' A return of 1 tells the caller that the range held no entries, as distinct from success
        ' with rows.
        If sheetView.RowCount = 0 Then
            fnDispFurikae = 1
        Else
            fnDispFurikae = 0
        End If

        If DbCon.State = ConnectionState.Open Then
            DbCon.Close()
        End If

    End Function

#End Region

#Region "初期表示処理メソッド"

    ''' <summary>
    ''' 初期表示処理メソッド
    ''' </summary>
    ''' <remarks></remarks>
    Public Function fnInitDisp() As Integer

        ' Clears the header labels, selects the text in txtSNo and puts the controls into their
        ' "初期" state through ContorolEnabled.
        lblSyougou.Text = ""
        lblDiv.Text = ""
        lblOut.Text = ""

        Call common.fnInp_SelectText(txtSNo)

        Call ContorolEnabled("初期")

        ' Both grids are emptied here, but glInpRow and glOutRow are not reset.
        ' fnSetNikkeihyouKamoku has to rebuild sprdNikkei before fnSetNikkei uses those indices.
        sprdFurikae.Sheets(0).RowCount = 0
        sprdNikkei.Sheets(0).RowCount = 0

        ' Clears the change flags so the freshly reset screen does not count as edited.
        gChangeItemF = 0
        gChangeKamokuCodeF = 0

        Return 0

    End Function

#End Region

#Region "税区分マスタ"

    Public Function fnSearchtZeikubun(ByVal ZeikubunCD As String, ByRef ZeikubunName As String) As Integer

        '表示処理	
        Dim DbCon As New OleDbConnection
        ' Looks up the name of one tax code for the member and the member's tax setting, and
        ' returns it through ByRef ZeikubunName. It returns 0 when found, 1 when no row matches
        ' (leaving the name unchanged) and -1 on an exception.
        Dim MyCommand As OleDbCommand
        Dim DA As New OleDbDataAdapter
        Dim ds As New DataSet("税区分")

        'DBオープン	
        DbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        'SQL文(消費税)
        Dim sql As String
        Dim myReader As OleDbDataReader

        ' The three placeholders are bound below in the same order: member number, member tax
        ' setting, tax code.
        sql = "Select ZEI_KUBUN_CD,ZEI_KUBUN from MST_ZEIKUBUN"
        sql = sql & " Where KAIINN_NO=?"
        sql = sql & " And KAIINN_ZEIKUBUN=?"
        sql = sql & " And ZEI_KUBUN_CD=?"

        Try
            DbCon.Open()

            '税区分マスタ	
            MyCommand = New OleDbCommand(sql, DbCon)
            ' All three values go through CDbl, so a non-numeric ZeikubunCD throws and ends in the
            ' Catch with -1.
            MyCommand.Parameters.AddWithValue("?", CDbl(objKaiinn.KaiinnNo))
            MyCommand.Parameters.AddWithValue("?", CDbl(objKaiinn.Zeikubun))
            MyCommand.Parameters.AddWithValue("?", CDbl(ZeikubunCD))
            myReader = MyCommand.ExecuteReader

            ' With no matching row the connection is closed at once and 1 is returned before the
            ' name is assigned.
            If myReader.Read = False Then
                DbCon.Close()
                fnSearchtZeikubun = 1
                Exit Function
            End If

            '取得値セット
            ZeikubunName = myReader.Item("ZEI_KUBUN").ToString

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If DbCon.State = ConnectionState.Open Then
                DbCon.Close()
            End If
            fnSearchtZeikubun = -1
            Exit Function
        End Try

        If DbCon.State = ConnectionState.Open Then
            DbCon.Close()
        End If

        Return 0

    End Function

#End Region

#Region "税区分コードコンボボックス"

    ''' <summary>
    ''' 税区分コードコンボボックス
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnSetZeikubun() As Integer

        ' Fills cmbKajiSyouhi with "code：name" entries for every tax class of the member, in
        ' ZEI_KUBUN_CD order. It returns 0 on success, including when there are no rows, and -1 on
        ' an exception.
        Dim DbCon As New OleDbConnection
        Dim MyCommand As OleDbCommand
        Dim DA As New OleDbDataAdapter
        Dim ds As New DataSet("税区分")

        'DBオープン	
        DbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        'SQL文(消費税)
        Dim sql As String
        Dim myReader As OleDbDataReader

        sql = "Select ZEI_KUBUN_CD,ZEI_KUBUN from MST_ZEIKUBUN"
        sql = sql & " Where KAIINN_NO=?"
        sql = sql & " order by ZEI_KUBUN_CD"

        Try
            DbCon.Open()

            '税区分マスタ	
            MyCommand = New OleDbCommand(sql, DbCon)
            MyCommand.Parameters.AddWithValue("?", CDbl(objKaiinn.KaiinnNo))
            myReader = MyCommand.ExecuteReader
            ' The list is cleared first so that repeated calls do not duplicate entries. Positions
            ' follow ZEI_KUBUN_CD order, and fnSetNikkeihyouKamoku sets SelectedIndex by position.
            cmbKajiSyouhi.Items.Clear()
            While myReader.Read
                cmbKajiSyouhi.Items.Add(myReader.Item("ZEI_KUBUN_CD").ToString & "：" & myReader.Item("ZEI_KUBUN").ToString)
            End While

        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If DbCon.State = ConnectionState.Open Then
                DbCon.Close()
            End If
            ' Items added before a failure stay in the combo when -1 is returned.
            Return -1
        End Try

        If DbCon.State = ConnectionState.Open Then
            DbCon.Close()
        End If

        Return 0

    End Function

#End Region

#Region " 日経表科目テーブル読込込みメソッド"

    ''' <summary>
    ''' 日経表科目テーブル読込み
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnSetNikkeihyouKamoku() As Integer

        ' Builds the sprdNikkei rows from accounts whose KAMOKU_INPGNO is above 0, sorted by
        ' KAMOKU_YOBI2, KAMOKU_INPGNO and KAMOKU_CD. It inserts the 入金合計 row and the 出金合計 row and
        ' records their indices in glInpRow and glOutRow for fnSetNikkei. It returns -1 on any
        ' failure and 0 otherwise.
        Dim DbCon As New OleDbConnection
        Dim MyCommand As OleDbCommand
        Dim myReader As OleDbDataReader
        Dim sheetView As SheetView
        Dim HojyoF As Integer
        Dim Dt As New DataTable
        Dim KaiinnNo As Long
        Dim sql As String
        Dim ret As Integer
        Dim kamoku As String

        ' Div 1 hides all consumption-tax input. Otherwise the text box is shown, and the combo is
        ' shown only when the member's Zeikubun is nonzero.
        If objKaiinn.Div = 1 Then
            txtKajiSyouhi.Visible = False
            txtKajiSyouhi.Enabled = False
            lblKajiTitle.Visible = False
            cmbKajiSyouhi.Enabled = False
            cmbKajiSyouhi.Visible = False
        Else
            txtKajiSyouhi.Visible = True
            txtKajiSyouhi.Enabled = True
            lblKajiTitle.Visible = True

            If objKaiinn.Zeikubun = 0 Then
                cmbKajiSyouhi.Enabled = False
                cmbKajiSyouhi.Visible = False
            Else
                cmbKajiSyouhi.Enabled = True
                cmbKajiSyouhi.Visible = True
            End If

            KaiinnNo = CLng(lblKaiinnNo.Text)

            ' The combo must be filled before SelectedIndex is set below, and a missing tax master
            ' stops the whole build with -1.
            ret = fnSetZeikubun()
            If ret <> 0 Then
                MessageBox.Show("税区分マスタがありません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fnSetNikkeihyouKamoku = -1
                Exit Function
            End If

            ' The tax class of account "5502" selects the combo position. fnSetNikkei sends
            ' entries with this code to fnKaji.
            kamoku = "5502"
            ret = fnApp_GetKamokuInfo(KaiinnNo, txtSNo.Text, kamoku)
            cmbKajiSyouhi.SelectedIndex = objKamoku.ZeiKubun
        End If

        'DBオープン	
        DbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"
        sheetView = sprdNikkei.Sheets(0)
        ' The grid is rebuilt from zero, so row indices, and with them glInpRow and glOutRow, are
        ' recomputed on each call.
        sheetView.RowCount = 0

        ' beforeFlg becomes 1 once the 入金合計 row exists, so that row is inserted only once.
        Dim beforeFlg As Integer = 0

        'SQL文	
        sql = ""
        sql = sql & "Select "
        sql = sql & "A.KAIINN_NO,"
        sql = sql & "A.KAIINN_SNO,"
        sql = sql & "A.KAIINN_DIV,"
        sql = sql & "A.KAIINN_OUT,"
        sql = sql & "A.KAIINN_NAME,"
        sql = sql & "A.KAIINN_ADD1,"
        sql = sql & "A.KAIINN_ADD2,"
        sql = sql & "A.KAIINN_SYOUGOU,"
        sql = sql & "A.KAIINN_NEN,"
        '科目情報
        sql = sql & "B.MKAMOKU_CD,"
        sql = sql & "B.KAMOKU_CD,"
        sql = sql & "B.HOJYO_CD,"
        sql = sql & "B.KAMOKU_NAME,"
        sql = sql & "B.KAMOKU_ZAN,"
        sql = sql & "B.KAMOKU_HOJYO,"
        sql = sql & "B.KAMOKU_KISYUZAN,"
        sql = sql & "B.KAMOKU_INPGNO,"
        sql = sql & "B.KAMOKU_TAIGNO,"
        sql = sql & "B.KAMOKU_SONGNO,"
        sql = sql & "B.KAMOKU_SYUGNO,"
        sql = sql & "B.KAMOKU_INPNAME,"
        sql = sql & "B.KAMOKU_TAINAME,"
        sql = sql & "B.KAMOKU_SONNAME,"
        sql = sql & "B.KAMOKU_SYUNAME,"
        sql = sql & "B.KAMOKU_YOBI1,"
        sql = sql & "B.KAMOKU_YOBI2,"
        sql = sql & "B.KAMOKU_YOBI3,"
        sql = sql & "B.KAMOKU_YOBI4,"
        sql = sql & "B.KAMOKU_YOBI5"

        sql = sql & " From MST_KAIINN A,MST_KAMOKU B"
        sql = sql & " Where A.KAIINN_NO = ?"
        sql = sql & " And A.KAIINN_SNO = ?"
        sql = sql & " And A.KAIINN_NO = B.KAIINN_NO"
        sql = sql & " And A.KAIINN_SNO = B.KAIINN_SNO"
        ' Only accounts with a positive KAMOKU_INPGNO appear as rows.
        sql = sql & " And B.KAMOKU_INPGNO > 0"
        sql = sql & " Order By B.KAMOKU_YOBI2,B.KAMOKU_INPGNO,B.KAMOKU_CD"

        Try
            DbCon.Open()

            '日経表科目テーブル読込み
            MyCommand = New OleDbCommand(sql, DbCon)
            MyCommand.Parameters.AddWithValue("?", CDbl(lblKaiinnNo.Text))
            MyCommand.Parameters.AddWithValue("?", CDbl(txtSNo.Text))
            myReader = MyCommand.ExecuteReader

            While myReader.Read

                ' The first account whose KAMOKU_YOBI2 is not "1" gets the 入金合計 row inserted
                ' before it. With YOBI2 values 1, 1, 2, 2, rows 0–1 are incoming, row 2 is the
                ' total (glInpRow = 2) and rows 3–4 are outgoing.
                If NCK(myReader.Item("KAMOKU_YOBI2").ToString, "") <> "1" And beforeFlg = 0 Then
                    sheetView.RowCount = sheetView.RowCount + 1
                    sheetView.RowHeader.Rows(sheetView.RowCount - 1).Label = "入金合計"
                    sheetView.RowHeader.Rows(sheetView.RowCount - 1).ForeColor = Color.Orange
                    ' Total rows are locked and flagged "1" in column 14, so fnSetNikkei locks
                    ' them again after its unlock steps.
                    sheetView.Cells(sheetView.RowCount - 1, 0, sheetView.RowCount - 1, 4).Locked = True
                    sheetView.Cells(sheetView.RowCount - 1, 14).Value = "1"
                    glInpRow = sheetView.RowCount - 1
                    beforeFlg = 1
                End If

                Dim yobi2 As String = NCK(myReader.Item("KAMOKU_YOBI2").ToString, "")

                ' The row header shows KAMOKU_INPNAME, and column 5 holds KAMOKU_CD. When
                ' KAMOKU_YOBI5 is "1", the sub code goes to column 7 and "00" to column 6;
                ' otherwise the two are reversed. HOJYO_CD 3 with YOBI5 "1" gives column 6 "00"
                ' and column 7 "03".
                sheetView.RowCount = sheetView.RowCount + 1						'行追加
                sheetView.RowHeader.Rows(sheetView.RowCount - 1).Label = NCK(myReader.Item("KAMOKU_INPNAME").ToString, "")
                sheetView.Cells(sheetView.RowCount - 1, 5).Value = NCK(myReader.Item("KAMOKU_CD").ToString, "")
                If NCK(myReader.Item("KAMOKU_YOBI5").ToString, "") = "1" Then
                    sheetView.Cells(sheetView.RowCount - 1, 6).Value = "00"
                Else
                    sheetView.Cells(sheetView.RowCount - 1, 6).Value = Format(CInt(NCK(myReader.Item("HOJYO_CD").ToString, "0")), "00")
                End If
                If NCK(myReader.Item("KAMOKU_YOBI5").ToString, "") = "1" Then
                    sheetView.Cells(sheetView.RowCount - 1, 7).Value = Format(CInt(NCK(myReader.Item("HOJYO_CD").ToString, "0")), "00")
                Else
                    sheetView.Cells(sheetView.RowCount - 1, 7).Value = "00"
                End If
                sheetView.Cells(sheetView.RowCount - 1, 8).Value = NCK(myReader.Item("KAMOKU_NAME").ToString, "")
                ' Column 14 "0" marks the row as editable. Column 9 starts at "0", though
                ' fnSetNikkei clears columns 9–13 again.
                sheetView.Cells(sheetView.RowCount - 1, 9).Value = "0"
                sheetView.Cells(sheetView.RowCount - 1, 14).Value = "0"
                sheetView.Cells(sheetView.RowCount - 1, 15).Value = 0

                ' Rows with an empty header label are locked and flagged the same way as total
                ' rows.
                If sheetView.RowHeader.Rows(sheetView.RowCount - 1).Label = "" Then
                    sheetView.Cells(sheetView.RowCount - 1, 0, sheetView.RowCount - 1, 4).Locked = True
                    sheetView.Cells(sheetView.RowCount - 1, 14).Value = "1"
                End If

                ' For YOBI5 "1" accounts the account master is looked up, and its Hojyo value of 1
                ' marks the row as a sub-account row. A failed lookup closes the connection and
                ' returns -1.
                HojyoF = 0
                If NCK(myReader.Item("KAMOKU_YOBI5").ToString, "") = "1" Then
                    kamoku = NCK(myReader.Item("KAMOKU_CD").ToString, "")
                    ret = fnApp_GetKamokuInfo(lblKaiinnNo.Text, txtSNo.Text, kamoku)
                    If ret <> 0 Then
                        fnSetNikkeihyouKamoku = -1
                        If DbCon.State = ConnectionState.Open Then
                            DbCon.Close()
                        End If
                        Exit Function
                    End If
                    If objKamoku.Hojyo = 1 Then
                        HojyoF = 1
                    End If
                End If
                ' Sub-account rows are locked and flagged, then fnHojyoDisp is called with the
                ' column 5 code and the row index. A nonzero result aborts the build with -1.
                If NCK(myReader.Item("KAMOKU_HOJYO").ToString, "") = "1" Or HojyoF = 1 Then
                    sheetView.Cells(sheetView.RowCount - 1, 0, sheetView.RowCount - 1, 4).Locked = True
                    sheetView.Cells(sheetView.RowCount - 1, 14).Value = "1"
                    ret = fnHojyoDisp(NCK(sheetView.Cells(sheetView.RowCount - 1, 5).Value, "00"), sheetView.RowCount - 1)
                    If ret <> 0 Then
                        fnSetNikkeihyouKamoku = -1
                        If DbCon.State = ConnectionState.Open Then
                            DbCon.Close()
                        End If
                        Exit Function
                    End If
                End If
            End While

        Catch ex As Exception
            ' On an exception no total rows are added, so glInpRow and glOutRow keep the values
            ' from the previous call.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            fnSetNikkeihyouKamoku = -1
            If DbCon.State = ConnectionState.Open Then
                DbCon.Close()
            End If
            Exit Function
        End Try

        ' If every account had YOBI2 "1", or there were no rows at all, 入金合計 is appended at the
        ' end. With zero accounts this gives glInpRow = 0 and glOutRow = 1.
        If beforeFlg = 0 Then
            sheetView.RowCount = sheetView.RowCount + 1
            sheetView.RowHeader.Rows(sheetView.RowCount - 1).Label = "入金合計"
            sheetView.RowHeader.Rows(sheetView.RowCount - 1).ForeColor = Color.Orange
            sheetView.Cells(sheetView.RowCount - 1, 0, sheetView.RowCount - 1, 4).Locked = True
            sheetView.Cells(sheetView.RowCount - 1, 14).Value = "1"
            glInpRow = sheetView.RowCount - 1
            beforeFlg = 1
        End If

        ' 出金合計 is always the last row, so the outgoing block is glInpRow+1 to glOutRow-1, and it
        ' is empty when the two indices are adjacent.
        sheetView.RowCount = sheetView.RowCount + 1						'行追加
        sheetView.RowHeader.Rows(sheetView.RowCount - 1).Label = "出金合計"
        sheetView.RowHeader.Rows(sheetView.RowCount - 1).ForeColor = Color.Orange
        sheetView.Cells(sheetView.RowCount - 1, 0, sheetView.RowCount - 1, 4).Locked = True
        sheetView.Cells(sheetView.RowCount - 1, 14).Value = "1"
        glOutRow = sheetView.RowCount - 1

        ' Success is reported only after both total rows exist and both indices are set.
        fnSetNikkeihyouKamoku = 0

        If DbCon.State = ConnectionState.Open Then
            DbCon.Close()
        End If

    End Function

#End Region

End Class

' Lists the current member's journal entries (DAT_SIWAKE) for the fiscal year shown on fMain,
' filtered by the account codes, description and amount typed on fKensaku, in the first sheet of
' sprdKensakuKekka. Load builds WHERE fragments with positional ? placeholders and fills objParams
' in the same order. It joins the account master twice, once for debit names and once for credit
' names, plus the tax master, then copies each row into sheet cells. If anything fails, Load sets
' LoadErrFlg and the Shown handler then disposes the form.
Imports System.Data.OleDb

Public Class frmKensakuKekka
    ''' <summary>
    ''' Set to True only when the Load query fails; the Shown handler reads it to close the form.
    ''' </summary>
    Dim LoadErrFlg As Boolean

    Private Sub frmKensakuKekka_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '------------------------------------------------------------------------------------
        'DataReader を使用して取得
        'データの読み込み処理
        '------------------------------------------------------------------------------------

        Dim objCommand As OleDbCommand
        Dim objCn As New OleDbConnection
        Dim objDtReader As OleDbDataReader
        Dim strSQL As String
        Dim strWhere As String
        Dim sStartDay As String
        Dim strWhere1 As String
        Dim strWhere2 As String
        Dim strWhere3 As String
        Dim sKari As String
        Dim sKasi As String
        Dim sLastDate As String
        ' OleDb placeholders are positional and their names are ignored, so each parameter must be
        ' added in the exact order its ? appears in strWhere1, strWhere2 and strWhere3.
        Dim objParams As New List(Of OleDbParameter)

        '結果を表示するシート
        Dim objSheet As FarPoint.Win.Spread.SheetView
        Dim sZei As String
        Dim sDenpyoDate As String            '2008/08/29 Add

        Dim tx01AllowBlank As New FarPoint.Win.Spread.CellType.TextCellType

        '初期処理
        Me.Text = "青色会計ソフトVer5.0" & "<検索結果>"                     'Ver3.5 Change タイトル
        LoadErrFlg = False

        Dim sCode1 As String
        Dim sCode2 As String

        '借方科目
        If Len(fKensaku.txtCode1.Text) <= 2 Then
            ' Codes of at most two characters get "00" appended, so "12" is compared as 1200
            ' against MKAMOKU_CD; longer codes are used as typed.
            sCode1 = fKensaku.txtCode1.Text & "00"
        Else
            sCode1 = fKensaku.txtCode1.Text
        End If

        '貸方科目
        If Len(fKensaku.txtCode2.Text) <= 2 Then
            sCode2 = fKensaku.txtCode2.Text & "00"
        Else
            sCode2 = fKensaku.txtCode2.Text
        End If

        '科目SQL文
        '検索条件科目
        If fKensaku.txtCode1.Text = "" Then
            '検索条件科目:無し
            If fKensaku.txtCode2.Text = "" Then
                '検索条件科目:無し
                strWhere1 = " and (A.KASI_MKAMOKU_CD >0 or A.KARI_MKAMOKU_CD >0)"
            Else
                '検索条件科目:貸方科目
                strWhere1 = " and (A.KASI_MKAMOKU_CD = ? or " & "A.KARI_MKAMOKU_CD = ?)"
                ' The same code is tested on both sides, so two placeholders need two parameters.
                ' The string is converted to Double when the command runs inside the Try below, so
                ' non-numeric text ends in the error message.
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode2})
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode2})
            End If
        Else
            '検索条件科目:借方科目
            If fKensaku.txtCode2.Text = "" Then
                '検索条件科目:無し
                strWhere1 = " and (A.KASI_MKAMOKU_CD = ? or " & "A.KARI_MKAMOKU_CD = ?)"
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode1})
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode1})
            Else
                '検索条件科目:貸方科目
                strWhere1 = " and (A.KASI_MKAMOKU_CD = ? or A.KARI_MKAMOKU_CD = ? or " & _
                            "A.KASI_MKAMOKU_CD = ? or A.KARI_MKAMOKU_CD = ?)"
                ' Either code on either side matches; the four values follow the four
                ' placeholders: code1, code1, code2, code2.
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode1})
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode1})
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode2})
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = sCode2})
            End If
        End If

        '検索条件摘要
        If fKensaku.txtTekiyou.Text = "" Then
            '検索条件摘要:無し
            strWhere2 = ""
        Else
            '検索条件摘要 : あり
            strWhere2 = " and DENPYO_TEKIYOU Like ?"
            ' The description is wrapped in % wildcards, so "rent" matches any text containing it.
            ' This parameter comes after the account parameters because strWhere2 follows
            ' strWhere1.
            objParams.Add(New OleDbParameter("@p", OleDbType.VarWChar) With {.Value = "%" & fKensaku.txtTekiyou.Text & "%"})
        End If

        '検索条件金額
        If fKensaku.txtKingaku.Text = "" Then
            '検索条件金額 : 無し
            strWhere3 = " and DENPYO_KINGAKU>=0 "
        Else
            ' The combo text is compared exactly. Any other selection falls to the >=0 branch and
            ' adds no parameter.
            If fKensaku.cmbKingaku.Text = "と等しい" Then
                strWhere3 = " and DENPYO_KINGAKU=?"
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = fKensaku.txtKingaku.Text})
            ElseIf fKensaku.cmbKingaku.Text = "以上" Then
                strWhere3 = " and DENPYO_KINGAKU>=?"
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = fKensaku.txtKingaku.Text})
            ElseIf fKensaku.cmbKingaku.Text = "以下" Then
                strWhere3 = " and DENPYO_KINGAKU<=?"
                objParams.Add(New OleDbParameter("@p", OleDbType.Double) With {.Value = fKensaku.txtKingaku.Text})
            Else
                strWhere3 = " and DENPYO_KINGAKU>=0 "
            End If

        End If

        '全てのWhere条件をつなげる
        strWhere = strWhere1 & strWhere2 & strWhere3

        ' Accessに接続
        objCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

        objSheet = Me.sprdKensakuKekka.Sheets(0)

        'データベースより科目・品目取得
        strSQL = ""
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
        strSQL = strSQL & "A.DENPYO_INOUT,"
        strSQL = strSQL & "B.KAMOKU_NAME AS KAMOKU_NAMEA,"
        strSQL = strSQL & "A.KASI_MKAMOKU_CD,"
        strSQL = strSQL & "A.KASI_KAMOKU_CD,"
        strSQL = strSQL & "A.KASI_HOJYO_CD,"
        strSQL = strSQL & "C.KAMOKU_NAME AS KAMOKU_NAMEB,"
        strSQL = strSQL & "A.DENPYO_KINGAKU,"
        strSQL = strSQL & "A.DENPYO_TEKIYOU,"
        strSQL = strSQL & "A.AITESAKI_CD,"
        strSQL = strSQL & "A.ZEI_KUBUN_CD,"
        strSQL = strSQL & "A.TEKIYOU_CD,"
        strSQL = strSQL & "D.ZEI_KUBUN"
        strSQL = strSQL & " From DAT_SIWAKE A,MST_KAMOKU B,MST_KAMOKU C,MST_ZEIKUBUN D "

        ' The member numbers and dates are joined into the SQL text directly; only the search
        ' values go through parameters.
        strSQL = strSQL & " Where A.KAIINN_NO = " & objKaiinn.KaiinnNo
        strSQL = strSQL & " And A.KAIINN_SNO = " & objKaiinn.KaiinnSno
        ' The start is the year text followed by Kisyunbi padded to four digits; for example,
        ' Kisyunbi 401 appends "0401".
        sStartDay = fMain.lblNen.Text & Format(objKaiinn.Kisyunbi, "0000")
        sLastDate = fnApp_KaikeiLastDate(CInt(fMain.lblNen.Text))

        ' The bounds are unquoted, so DENPYO_DATE is compared as a number.
        strSQL = strSQL & " And A.DENPYO_DATE >= " & sStartDay
        strSQL = strSQL & " And A.DENPYO_DATE <= " & sLastDate

        '科目コード存在チェック
        strSQL = strSQL & " And A.KAIINN_NO = B.KAIINN_NO"
        strSQL = strSQL & " And A.KAIINN_SNO = B.KAIINN_SNO"
        strSQL = strSQL & " And A.KARI_MKAMOKU_CD = B.MKAMOKU_CD"
        strSQL = strSQL & " And A.KAIINN_NO = C.KAIINN_NO"
        strSQL = strSQL & " And A.KAIINN_SNO = C.KAIINN_SNO"
        strSQL = strSQL & " And A.KASI_MKAMOKU_CD = C.MKAMOKU_CD"

        ' The tax master is matched on KAIINN_NO and tax code only, not on KAIINN_SNO.
        strSQL = strSQL & " And D.KAIINN_NO=" & objKaiinn.KaiinnNo
        strSQL = strSQL & " And A.ZEI_KUBUN_CD = D.ZEI_KUBUN_CD"

        '条件あれば追加
        strSQL = strSQL & strWhere

        '並び順指定
        strSQL = strSQL & " Order By A.DENPYO_DATE,A.DENPYO_SYL"

        ' Clears rows from any previous load before the new rows are added.
        objSheet.RowCount = 0                        'Ver3.5 Change 2009/03/30 Row 05.24f 対応 クリア

        Try
            'データベースの接続オープン
            objCn.Open()

            ' Commandオブジェクトの生成
            objCommand = New OleDbCommand(strSQL, objCn)
            objCommand.Parameters.AddRange(objParams.ToArray())

            ' DataReaderオブジェクトを取得
            objDtReader = objCommand.ExecuteReader()

            'データセット
            Do While objDtReader.Read = True

                ' Grows the sheet by one row per record and keeps the newest row active.
                objSheet.RowCount = objSheet.RowCount + 1                        'Ver3.5 Change 2009/03/20 Row 05.22m 対応
                objSheet.ActiveRowIndex = objSheet.RowCount - 1                 'Ver3.5 Change

                'シートにそれぞれの値を代入
                objSheet.Cells(objSheet.RowCount - 1, 0).Value = Format(CInt(NCK(objDtReader("DENPYO_TUKI").ToString, "0")), "00") & "/" & _
                                          Format(CInt(NCK(objDtReader("DENPYO_HI").ToString, "0")), "00")                                             '日付
                objSheet.Cells(objSheet.RowCount - 1, 1).Value = CDec(NCK(objDtReader("DENPYO_KINGAKU").ToString, "0"))                            '金額　
                ' The code is shown as the account plus the sub-account, each two digits; the
                ' sub-account part is dropped when it is "0". For example, 12 and 3 give "1203",
                ' and 12 and 0 give "12".
                sKari = Format(CInt(NCK(objDtReader("KARI_KAMOKU_CD").ToString, "0")), "00")
                If NCK(objDtReader("KARI_HOJYO_CD").ToString, "0") <> "0" Then
                    sKari = sKari & Format(CInt(NCK(objDtReader("KARI_HOJYO_CD").ToString, "0")), "00")
                End If
                objSheet.Cells(objSheet.RowCount - 1, 3).Value = sKari                                                                              '借方科目コード
                objSheet.Cells(objSheet.RowCount - 1, 4).Value = objDtReader("KAMOKU_NAMEA").ToString                                                '借方科目
                sKasi = Format(CInt(NCK(objDtReader("KASI_KAMOKU_CD").ToString, "0")), "00")
                If NCK(objDtReader("KASI_HOJYO_CD").ToString, "0") <> "0" Then
                    sKasi = sKasi & Format(CInt(NCK(objDtReader("KASI_HOJYO_CD").ToString, "0")), "00")
                End If
                objSheet.Cells(objSheet.RowCount - 1, 5).Value = sKasi                                                                              '貸方科目コード
                objSheet.Cells(objSheet.RowCount - 1, 6).Value = objDtReader("KAMOKU_NAMEB").ToString                                               '貸方科目
                ' Column 2 is never filled here, and column 7 (the description) is written further
                ' down.
                objSheet.Cells(objSheet.RowCount - 1, 8).Value = NCK(objDtReader("DENPYO_INOUT").ToString, "0")                                     '入出力区分
                objSheet.Cells(objSheet.RowCount - 1, 9).Value = CLng(NCK(objDtReader("AITESAKI_CD").ToString, "0"))                                '相手先コード
                objSheet.Cells(objSheet.RowCount - 1, 10).Value = CInt(NCK(objDtReader("ZEI_KUBUN_CD").ToString, "0"))                               '税区分コード
                ' The tax cell joins code and name, e.g. code 3 becomes "3：" followed by the tax
                ' name.
                sZei = NCK(objDtReader("ZEI_KUBUN_CD").ToString, "0") & "：" & NCK(objDtReader("ZEI_KUBUN").ToString, "")
                objSheet.Cells(objSheet.RowCount - 1, 11).Value = sZei          '税区分
                objSheet.Cells(objSheet.RowCount - 1, 12).Value = CLng(NCK(objDtReader("TEKIYOU_CD").ToString, "0"))                                '摘要コード
                objSheet.Cells(objSheet.RowCount - 1, 7).Value = NCK(objDtReader("DENPYO_TEKIYOU").ToString, "")                                    '摘要
                ' Column 13 starts at 0 for every loaded row.
                objSheet.Cells(objSheet.RowCount - 1, 13).Value = 0                                                                                 'LeaveCellフラグ
                sDenpyoDate = NCK(objDtReader("DENPYO_DATE").ToString, "")                     'Ver3.7 Add 2009/04/06
                objSheet.Cells(objSheet.RowCount - 1, 14).Value = sDenpyoDate                  'Ver3.7 Add 2009/04/06
                objSheet.Cells(objSheet.RowCount - 1, 15).Value = CLng(NCK(objDtReader("DENPYO_SYL").ToString, "0"))       '伝票シリアル番号

            Loop


        Catch ex As Exception
            ' Rows already copied stay in the sheet. The flag makes Shown dispose the form once it
            ' appears.
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LoadErrFlg = True

            ' Connectionオブジェクトを閉じる
            If objCn.State = ConnectionState.Open Then
                objCn.Close()
            End If
            Exit Sub
        End Try

        ' Connectionオブジェクトを閉じる
        If objCn.State = ConnectionState.Open Then
            objCn.Close()
        End If

    End Sub


    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Dispose()
    End Sub

    Private Sub frmKensakuKekka_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Load cannot stop the form from opening, so a failed load is closed here once the form is
        ' shown.
        If LoadErrFlg = True Then
            Me.Dispose()
        End If

    End Sub


    Private Sub sprdKensakuKekka_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdKensakuKekka.CellClick

    End Sub
End Class

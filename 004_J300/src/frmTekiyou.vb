' Runs a dialog that picks or types a description for the active journal row of the main form's
' grid (sprdNikkei on the first tab, sprdFurikae otherwise), maintains the per-account description
' master MST_TEKIYOU, and can also pick a partner from MST_AITESAKI. Load reads the active row's
' account codes, lets helper calls decide which account's descriptions are listed, fills the
' tax-category combos and the description grid, and on failure only sets LoadErrFlg, which Shown
' turns into a message and a close. The back colour of pnlTekiyou is shared mode state: the
' highlight colour means a grid row is chosen, anything else means the typed text in txtTekiyou is
' used, and cmdOK reads it to decide. Add, Edit, Delete and their confirm and cancel buttons
' change only the grid; fnTekiyouUpdate writes the whole grid back in one transaction when the
' dialog closes through OK or Cancel. Edit and Delete first call fnchkDeleteTekiyou and stop when
' it reports the code in use or fails.
Option Explicit On

Imports System.Drawing.Color
Imports common
Imports commonApp
Public Class frmTekiyou
    ''' <summary>
    ''' Reset to 0 in Load and set to 1 by every Change event of sprdTekiyou.
    ''' </summary>
    Dim TekiyouChgflg As Integer
    ''' <summary>
    ''' Set by any failing step of Load, which then usually exits early; frmTekiyou_Shown checks it
    ''' once the form is visible and closes the dialog with a message. Reset to False at the start
    ''' of Load.
    ''' </summary>
    Dim LoadErrFlg As Boolean

    '//=========================================================================
    '　機能：[税区分のコード番号と名前から表示する形の文字列にする]
    '　引数：[KaiinnZeikubun]	会員の税区分
    '        [ZeikubunCD]		税区分コード
    '        [Zeikubun]			税区分
    '　戻値：[Zeikubunkakko]	()内税込み
    '//=========================================================================
    Function fnCreateZeikubunKakko(ByVal KaiinnZeikubun As Integer, ByVal ZeikubunCD As Integer, ByVal Zeikubun As String) As String
        ' Builds a one-character tag in brackets from the displayed tax text: for a member setting
        ' of 1, codes 1 to 5 take the fourth character and other codes the third; for setting 2
        ' always the third; any other setting gives an empty tag. Example: with text "ABCD", code
        ' 3 gives "(D)" and code 7 gives "(C)". The three-character result is the shape Load later
        ' strips from the end of a stored description.
        Dim Zeikubunkakko As String
        If KaiinnZeikubun = 1 Then
            ' If the text is shorter than the position, Mid$ returns an empty string and the tag
            ' becomes "()", which Load's three-character strip does not recognise.
            If ZeikubunCD >= 1 And ZeikubunCD <= 5 Then
                Zeikubunkakko = "(" & Mid$(Zeikubun, 4, 1) & ")"
            Else
                Zeikubunkakko = "(" & Mid$(Zeikubun, 3, 1) & ")"
            End If
        ElseIf objKaiinn.Zeikubun = 2 Then
            Zeikubunkakko = "(" & Mid$(Zeikubun, 3, 1) & ")"
        Else
            Zeikubunkakko = ""
        End If
        Return Zeikubunkakko

    End Function

    '*******************************************************************************
    '機　能：科目マスタ、補助科目マスタに摘要コードを登録があるなら、日経簿記以外なら
    '        仕訳に使用されいるかをチェックする。
    '        日経簿記なら摘要コードの使われれている補助科目があるかをチェックする
    '引　数：[in]TekiyouCD 摘要コード
    '戻り値：0     未使用
    '        1     使用されている
    '        -1    エラー
    '　書　式 : fnchkDeleteTekiyou(ByVal TekiyouCD As String) As Integer
    '*******************************************************************************
    Function fnchkDeleteTekiyou(ByVal TekiyouCD As String) As Integer

        ' Decides whether description code TekiyouCD of the dialog's account (lblTekiyouKamoku,
        ' filled at the end of Load) is in use, first in DAT_SIWAKE and then in the rows held in
        ' the main grid. Returns 1 as soon as a use is found, -1 after a database error with a
        ' message, and 0 only when both checks find nothing.
        Dim objCMD As OleDb.OleDbCommand
        Dim objCON As New OleDb.OleDbConnection
        Dim SQLSTR As String
        Dim KamokuCD_B As String
        Dim KamokuCD1, KamokuCD2, TekiyouCD2 As String
        Dim i As Integer
        Dim shiwakeSheet As FarPoint.Win.Spread.SheetView
        Dim objREAD As OleDb.OleDbDataReader

        Dim iRtn As Integer
        Dim SiyoKamoku As Integer

        ' The grid scan uses the grid of the tab that opened the dialog.
        If fMain.TabControl1.SelectedIndex = 0 Then
            shiwakeSheet = fMain.sprdNikkei.Sheets(0)
        Else
            shiwakeSheet = fMain.sprdFurikae.Sheets(0)
        End If
        ' Each database method here opens its own connection to aoiro5_h.mdb in the application
        ' folder and closes it before returning.
        objCON.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"

        KamokuCD_B = lblTekiyouKamoku.Text

        ' The fnchkSyuusiKamoku result for the dialog's account picks the rule for the whole
        ' method: nonzero means a row counts as soon as the account appears on either side with
        ' the code; zero means only debit-side rows count, and then only when the credit account
        ' gives zero from the same check.
        SiyoKamoku = fnchkSyuusiKamoku(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, KamokuCD_B)

        If SiyoKamoku <> 0 Then

            ' Existence query over both sides; only whether a first row exists matters, so the
            ' sort order has no effect on the answer.
            SQLSTR = "select KARI_MKAMOKU_CD,"
            SQLSTR = SQLSTR & "KASI_MKAMOKU_CD"
            SQLSTR = SQLSTR & " from DAT_SIWAKE"
            SQLSTR = SQLSTR & " where KAIINN_NO=?"
            SQLSTR = SQLSTR & " and KAIINN_SNO=?"
            SQLSTR = SQLSTR & " and ("
            SQLSTR = SQLSTR & "(KARI_MKAMOKU_CD=?"
            SQLSTR = SQLSTR & " and TEKIYOU_CD=?)"
            SQLSTR = SQLSTR & " or "
            SQLSTR = SQLSTR & "(KASI_MKAMOKU_CD=?"
            SQLSTR = SQLSTR & " and TEKIYOU_CD=?)"
            SQLSTR = SQLSTR & ")"
            SQLSTR = SQLSTR & " order by DENPYO_DATE,DENPYO_SYL"

            Try
                objCON.Open()
                objCMD = New OleDb.OleDbCommand(SQLSTR, objCON)
                ' OLE DB binds ? markers by position, so the six values must follow the marker
                ' order: member, sub-number, then account and code twice.
                objCMD.Parameters.AddWithValue("?", CDbl(objKaiinn.KaiinnNo))
                objCMD.Parameters.AddWithValue("?", CDbl(objKaiinn.KaiinnSno))
                ' CInt throws on non-numeric or empty text in the account label or the code; that
                ' lands in the Catch and gives -1.
                objCMD.Parameters.AddWithValue("?", CInt(KamokuCD_B))
                objCMD.Parameters.AddWithValue("?", CInt(TekiyouCD))
                objCMD.Parameters.AddWithValue("?", CInt(KamokuCD_B))
                objCMD.Parameters.AddWithValue("?", CInt(TekiyouCD))
                objREAD = objCMD.ExecuteReader

                '仕訳を使用してるなら
                If objREAD.Read Then
                    'チェックＯＫ
                    fnchkDeleteTekiyou = 1
                    ' One row is enough to prove use; the connection is closed before leaving.
                    If objCON.State = ConnectionState.Open Then
                        objCON.Close()
                    End If
                    Exit Function
                End If

            Catch ex As Exception
                ' Any failure while opening, querying or converting ends the check with -1, and
                ' the callers stop without touching the grid.
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                'チェックＮＧ
                fnchkDeleteTekiyou = -1
                objCON.Close()
                Exit Function
            End Try
        Else
            ' Debit-side-only query; each hit's credit account is then tested on its own in the
            ' loop.
            SQLSTR = "select KARI_MKAMOKU_CD,"
            SQLSTR = SQLSTR & "KASI_MKAMOKU_CD"
            SQLSTR = SQLSTR & " from DAT_SIWAKE"
            SQLSTR = SQLSTR & " where KAIINN_NO=?"
            SQLSTR = SQLSTR & " and KAIINN_SNO=?"
            SQLSTR = SQLSTR & " and "
            SQLSTR = SQLSTR & "KARI_MKAMOKU_CD=?"
            SQLSTR = SQLSTR & " and TEKIYOU_CD=?"
            SQLSTR = SQLSTR & " order by DENPYO_DATE,DENPYO_SYL"

            Try
                objCON.Open()
                objCMD = New OleDb.OleDbCommand(SQLSTR, objCON)
                objCMD.Parameters.AddWithValue("?", CDbl(objKaiinn.KaiinnNo))
                objCMD.Parameters.AddWithValue("?", CDbl(objKaiinn.KaiinnSno))
                objCMD.Parameters.AddWithValue("?", CInt(KamokuCD_B))
                objCMD.Parameters.AddWithValue("?", CInt(TekiyouCD))
                objREAD = objCMD.ExecuteReader

                '仕訳を使用してるなら
                Do While objREAD.Read
                    ' Every matching row is tested. If each credit account gives nonzero,
                    ' the check continues with the grid.
                    iRtn = fnchkSyuusiKamoku(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, objREAD.Item("KASI_MKAMOKU_CD").ToString)

                    If iRtn = 0 Then
                        'チェックＯＫ
                        fnchkDeleteTekiyou = 1
                        If objCON.State = ConnectionState.Open Then
                            objCON.Close()
                        End If
                        Exit Function
                    End If

                Loop

            Catch ex As Exception
                MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                'チェックＮＧ
                fnchkDeleteTekiyou = -1
                objCON.Close()
                Exit Function
            End Try
        End If

        ' Nothing found in the database; the connection is closed before the rows held in the main
        ' grid are scanned.
        If objCON.State = ConnectionState.Open Then
            objCON.Close()
        End If

        With shiwakeSheet
            For i = 0 To .RowCount - 1

                If fMain.TabControl1.SelectedIndex = 0 Then
                    ' First tab: the debit code is the join of cells 5 and 6, and empty cells give
                    ' an empty code that matches no account.
                    KamokuCD1 = NCK(.Cells(i, 5).Value, "") & NCK(.Cells(i, 6).Value, "") '仕訳借方科目コード
                    KamokuCD2 = NCK(.Cells(i, 2).Value, "") '仕訳貸方科目コード
                    TekiyouCD2 = NCK(.Cells(i, 13).Value, "0") '仕訳摘要コード
                Else
                    ' Other tab: empty cells default to "0", which the normalisation below turns
                    ' into "0000".
                    KamokuCD1 = NCK(.Cells(i, 3).Value, "0") '仕訳借方科目コード
                    KamokuCD2 = NCK(.Cells(i, 5).Value, "0") '仕訳貸方科目コード
                    TekiyouCD2 = NCK(.Cells(i, 12).Value, "0") '仕訳摘要コード
                End If

                If KamokuCD1 <> "" Then

                    ' Codes are normalised before the text comparison with the label: up to two
                    ' characters are read as a main code and get "00" appended ("5" gives "0500",
                    ' "56" gives "5600"); longer ones are zero-padded to four digits ("123" gives
                    ' "0123"). CLng throws on non-numeric text.
                    If Len(KamokuCD1) <= 2 Then
                        KamokuCD1 = Format(CLng(KamokuCD1), "00") & "00"
                    Else
                        KamokuCD1 = Format(CLng(KamokuCD1), "0000")
                    End If

                Else
                    KamokuCD1 = ""
                End If

                If KamokuCD2 <> "" Then
                    If Len(KamokuCD2) <= 2 Then
                        KamokuCD2 = Format(CLng(KamokuCD2), "00") & "00"
                    Else
                        KamokuCD2 = Format(CLng(KamokuCD2), "0000")
                    End If
                Else
                    KamokuCD2 = ""
                End If

                If SiyoKamoku <> 0 Then

                    ' Both tests compare strings, so the grid's code must have the same text as
                    ' TekiyouCD, for example "3" and not "03".
                    If ((KamokuCD_B = KamokuCD1) Or (KamokuCD_B = KamokuCD2)) And TekiyouCD = TekiyouCD2 Then

                        fnchkDeleteTekiyou = 1
                        Exit Function

                    End If
                Else
                    ' Same rule as the debit-only database query: a grid row counts only when its
                    ' credit account gives zero from fnchkSyuusiKamoku.
                    If KamokuCD_B = KamokuCD1 And TekiyouCD = TekiyouCD2 Then
                        iRtn = fnchkSyuusiKamoku(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno, KamokuCD2)

                        If iRtn = 0 Then
                            fnchkDeleteTekiyou = 1
                            Exit Function
                        End If

                    End If
                End If
            Next i
        End With

        If objCON.State = ConnectionState.Open Then
            objCON.Close()
        End If

        ' Reached only when neither the database nor any grid row matched.
        fnchkDeleteTekiyou = 0

    End Function

    '///========================================================================
    '　機能：[相手先一覧にデータをセットする]
    '　引数：[in]AiteAriCD		相手先あり科目コード
    '　戻値：[0]　データあり
    '        [1]　データなし
    '        [-1]　エラー
    '///=========================================================================
    Function fnSetAitesakiList(ByVal AiteAriCD As String) As Integer
        ' Fills sprdAite with the partners of one account for the member shown on the main form,
        ' in code order. Returns 0 when at least one row was added, 1 when none, and -1 on any
        ' database error, without showing a message.
        Dim objCMD As OleDb.OleDbCommand
        Dim objCON As New OleDb.OleDbConnection
        Dim SQLSTR As String
        Dim KamokuCDParam As String = Nothing
        Dim objREAD As OleDb.OleDbDataReader
        Dim i As Long

        With sprdAite.Sheets(0)

            ' The list is cleared first, so it is empty after an error or when no partner matches.
            .RowCount = 0

            objCON.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"

            'マスタから読込
            SQLSTR = ""
            SQLSTR = SQLSTR & "Select "
            SQLSTR = SQLSTR & "KAIINN_NO,"
            SQLSTR = SQLSTR & "KAIINN_SNO,"
            SQLSTR = SQLSTR & "AITESAKI_CD,"
            SQLSTR = SQLSTR & "KAMOKU_CD,"
            SQLSTR = SQLSTR & "AITESAKI_NAME"
            SQLSTR = SQLSTR & " From MST_AITESAKI "
            SQLSTR = SQLSTR & " Where KAIINN_NO = ?"
            SQLSTR = SQLSTR & " And KAIINN_SNO = ?"
            ' For member Div 1 and account codes beginning with 56 or 35, partners are looked up
            ' under the 55xx accounts: a code ending in 00 takes the whole range 5500 to 5599, any
            ' other keeps its last two digits. Example: "5603" queries 5503, "3500" queries the
            ' range.
            If objKaiinn.Div = 1 And (Strings.Left(AiteAriCD, 2) = "56" Or Strings.Left(AiteAriCD, 2) = "35") Then
                If Strings.Right(AiteAriCD, 2) = "00" Then
                    SQLSTR = SQLSTR & " And (KAMOKU_CD >= 5500 and KAMOKU_CD <= 5599)"
                Else
                    SQLSTR = SQLSTR & " And KAMOKU_CD = ?"
                    KamokuCDParam = "55" & Strings.Right(AiteAriCD, 2)
                End If
            Else
                SQLSTR = SQLSTR & " And KAMOKU_CD = ?"
                KamokuCDParam = AiteAriCD
            End If
            SQLSTR = SQLSTR & " Order by AITESAKI_CD"

            Try
                objCON.Open()
                objCMD = New OleDb.OleDbCommand(SQLSTR, objCON)
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.txtSNo.Text))
                ' The third marker exists only when a single account was chosen, so its parameter
                ' is added only then and the marker count stays equal to the parameter count.
                If KamokuCDParam IsNot Nothing Then
                    objCMD.Parameters.AddWithValue("?", CInt(KamokuCDParam))
                End If
                objREAD = objCMD.ExecuteReader

                ' i counts the rows read and decides between 0 and 1 after the connection closes.
                i = 0

                Do While objREAD.Read
                    .RowCount = .RowCount + 1
                    .Cells(.RowCount - 1, 0).Value = objREAD.Item("AITESAKI_CD").ToString
                    .Cells(.RowCount - 1, 1).Value = objREAD.Item("AITESAKI_NAME").ToString
                    i = i + 1
                Loop
                objREAD.Close()

            Catch ex As Exception
                fnSetAitesakiList = -1
                If objCON.State = ConnectionState.Open Then
                    objCON.Close()
                End If
                Exit Function
            End Try

            If objCON.State = ConnectionState.Open Then
                objCON.Close()
            End If

            If i = 0 Then
                fnSetAitesakiList = 1
            Else
                fnSetAitesakiList = 0
            End If

        End With

    End Function
    '********************************************************************************
    '*　機能：摘要をマスタにアップデートする関数
    '*　戻値：（Integer）
    '*　　　：      0=正常　-1=エラー
    '*　書式：fnTekiyouUpdate() as Integer
    '********************************************************************************
    Function fnTekiyouUpdate() As Integer
        ' Replaces every stored description of this member and account with the rows now in
        ' sprdTekiyou, all in one transaction. An empty grid deletes them all. Returns 0, or -1
        ' after a message, with a rollback once the transaction has begun.
        Dim objCMD As OleDb.OleDbCommand
        Dim objCMD1 As OleDb.OleDbCommand
        Dim objCON As New OleDb.OleDbConnection
        Dim iloop As Integer
        Dim strSQL As String

        '接続の設定
        objCON.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"

        ' A failure to connect shows a message and returns -1.
        Try
            objCON.Open()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fnTekiyouUpdate = -1
            Exit Function
        End Try
        ' The transaction begins only after the open succeeded, so the first Catch has nothing to
        ' roll back.
        Dim objTRN As OleDb.OleDbTransaction = objCON.BeginTransaction()
        Try
            ' Delete and inserts share objTRN; ADO.NET refuses to run a command on a connection
            ' with a pending transaction unless the command is given that transaction.
            strSQL = "delete from MST_TEKIYOU"
            strSQL = strSQL & " where KAIINN_NO=?"
            strSQL = strSQL & " AND KAIINN_SNO=?"
            strSQL = strSQL & " AND mkamoku_cd=?"
            objCMD = New OleDb.OleDbCommand(strSQL, objCON)
            objCMD.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
            objCMD.Parameters.AddWithValue("?", CDbl(fMain.txtSNo.Text))
            ' The account comes from lblTekiyouKamoku, which Load fills last; member and
            ' sub-number come from the main form's labels.
            objCMD.Parameters.AddWithValue("?", CInt(lblTekiyouKamoku.Text))
            objCMD.Transaction = objTRN
            objCMD.ExecuteNonQuery()

            For iloop = 0 To sprdTekiyou.Sheets(0).RowCount - 1
                strSQL = "Insert Into " & " MST_TEKIYOU ("
                strSQL = strSQL & "KAIINN_NO,"
                strSQL = strSQL & "KAIINN_SNO,"
                strSQL = strSQL & "KAIINN_ZEIKUBUN,"
                strSQL = strSQL & "MKAMOKU_CD,"
                strSQL = strSQL & "TEKIYOU_CD,"
                strSQL = strSQL & "TEKIYOU,"
                strSQL = strSQL & "ZEI_KUBUN_CD"
                strSQL = strSQL & ") VALUES (?,?,?,?,?,?,?)"
                objCMD1 = New OleDb.OleDbCommand(strSQL, objCON)
                objCMD1.Parameters.AddWithValue("?", CDbl(CLng(fMain.lblKaiinnNo.Text)))
                objCMD1.Parameters.AddWithValue("?", CDbl(CLng(fMain.txtSNo.Text)))
                ' Each row also stores the member's tax setting as it is when the grid is saved.
                objCMD1.Parameters.AddWithValue("?", CInt(objKaiinn.Zeikubun))
                objCMD1.Parameters.AddWithValue("?", CInt(lblTekiyouKamoku.Text))
                ' Column 0 holds the code, column 1 the text and column 2 the tax code, stored as
                ' ItemData because Load set EditorValue to ItemData. An empty tax cell gives
                ' CInt(""), which throws, so every row needs a tax code or the whole save rolls
                ' back.
                objCMD1.Parameters.AddWithValue("?", CInt(NCK(sprdTekiyou.Sheets(0).Cells(iloop, 0).Value, "0")))
                objCMD1.Parameters.AddWithValue("?", NCK(sprdTekiyou.Sheets(0).Cells(iloop, 1).Value, ""))
                objCMD1.Parameters.AddWithValue("?", CInt(NCK(sprdTekiyou.Sheets(0).Cells(iloop, 2).Value, "")))
                objCMD1.Transaction = objTRN
                objCMD1.ExecuteNonQuery()
            Next
            ' Committed only after every insert succeeded; a failure anywhere also undoes the
            ' delete, leaving the old rows in place.
            objTRN.Commit()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The rollback comes before closing, since the transaction belongs to the open
            ' connection.
            objTRN.Rollback()
            fnTekiyouUpdate = -1
            If objCON.State = ConnectionState.Open Then
                objCON.Close()
            End If
            Exit Function
        End Try
        If objCON.State = ConnectionState.Open Then
            objCON.Close()
        End If
        Return 0
    End Function
    '********************************************************************************
    '*　機能：摘要マスターから科目にある摘要を選択する関数
    '*　戻値：（Integer）
    '*　　　：      0=正常データあり -1=エラー 1=データなし
    '*　書式：fnDataSelect() as Integer
    '********************************************************************************
    Function fnDataSelect(ByVal KamokuCD As String) As Integer
        ' Loads the descriptions of account KamokuCD into sprdTekiyou, returning 0 with rows, 1
        ' with none and -1 on error. The inner join with MST_ZEIKUBUN keyed on the member means a
        ' description whose tax code has no row there for this member is not listed.
        Dim strSQL As String
        Dim cmbKamoku As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
        Dim objCMD As OleDb.OleDbCommand
        Dim objCON As New OleDb.OleDbConnection
        Dim i As Integer = 0
        Dim objREAD As OleDb.OleDbDataReader

        With sprdTekiyou.Sheets(0)
            strSQL = "Select A.tekiyou_cd,A.tekiyou,A.ZEI_KUBUN_CD,B.ZEI_KUBUN from MST_TEKIYOU A,MST_ZEIKUBUN B"
            strSQL = strSQL & " where A.KAIINN_NO=?"
            strSQL = strSQL & " AND A.KAIINN_SNO=?"
            strSQL = strSQL & " AND A.mkamoku_cd=?"
            strSQL = strSQL & " AND A.ZEI_KUBUN_CD=B.ZEI_KUBUN_CD"
            strSQL = strSQL & " AND B.KAIINN_NO=?"
            ' Sorting by code keeps the grid in ascending code order, which cmdAdd's gap search
            ' relies on.
            strSQL = strSQL & " order by mkamoku_cd,a.TEKIYOU_CD"
            .RowCount = 0

            objCON.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\aoiro5_h.mdb"

            Try
                objCON.Open()
                objCMD = New OleDb.OleDbCommand(strSQL, objCON)
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.txtSNo.Text))
                objCMD.Parameters.AddWithValue("?", CInt(KamokuCD))
                ' The fourth marker is B.KAIINN_NO, so the member number is bound a second time.
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
                objREAD = objCMD.ExecuteReader
                Do While objREAD.Read
                    .RowCount = .RowCount + 1
                    ' Column 0 receives an Integer and column 2 the code text; the combo cell type
                    ' set in Load beforehand shows the category entry for that code.
                    .Cells(.RowCount - 1, 0).Value = CInt(NCK(objREAD.Item("TEKIYOU_CD").ToString, "0"))
                    .Cells(.RowCount - 1, 1).Value = objREAD.Item("TEKIYOU").ToString
                    '税区分コード
                    .Cells(.RowCount - 1, 2).Value = objREAD.Item("ZEI_KUBUN_CD").ToString
                    i = i + 1
                Loop
                'データがある？
                If i = 0 Then
                    fnDataSelect = 1
                    If objCON.State = ConnectionState.Open Then
                        objCON.Close()
                    End If
                    Exit Function
                End If
            Catch ex As Exception
                fnDataSelect = -1
                If objCON.State = ConnectionState.Open Then
                    objCON.Close()
                End If
                Exit Function
            End Try

            'データはあった
            fnDataSelect = 0
            If objCON.State = ConnectionState.Open Then
                objCON.Close()
            End If

        End With
    End Function

    Private Sub frmTekiyou_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    End Sub

    '//=========================================================================
    '　機能：[KeyDownイベント]
    '　引数：[ByVal sender As System.Object]	ユーザー操作または、コード処理によってSender（イベントを起した側）を知るために使用
    '　引数：[e As System.Windows.Forms.KeyEventArgs]
    '     　：[CrtlKey]	 	Ctrlキーが押されている場合は、 true。
    '     　：[Alt]	       	Altキーが押されている場合は、 true。
    '     　：[Shift]		Shiftキーが押されている場合は、 true。
    '     　：[KeyCode]		キー操作時のキー コード
    '     　：[Modifiers]	KeyCodeに押されている修飾キー値が格納されている。（動作はKeyDataに似ている）
    '     　：[KeyValue]		KeyCodeと同じ値
    '     　：[Handle]		true キーの後続の処理を停止。既定は、 false キー処理を行う
    '　戻値：[なし]
    '//=========================================================================
    Private Sub frmTekiyou_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter acts like Tab for every control except FarPoint combo boxes, which keep Enter for
        ' themselves; inside the description grid Enter follows the grid's own input map set in
        ' Load.
        Dim isCombo As Boolean = False

        If e.KeyCode = Keys.Enter Then

            If TypeOf (Me.ActiveControl) Is FarPoint.Win.FpCombo Then
                isCombo = True
            End If
            If isCombo = False Then
                'SelectNextControlメソッドで、１つ次のコントロールへ移動する
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                'KeyDownイベントをキャンセル
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub frmTekiyou_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    '*******************************************************************************
    '機　能：フォームを開いた処理
    '引　数：[in]sender  イベントを発生させたオブジェクト
    '        [in]e       イベントに付随する情報
    '戻り値：なし
    '　書　式：frmTekiyou_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    '*******************************************************************************
    Private Sub frmTekiyou_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the dialog from the active row of the main grid: finds the account whose
        ' descriptions are listed, loads tax categories and descriptions, chooses list or typed
        ' mode and focus, shows the partner list when needed and prefills the text box. Failures
        ' only set LoadErrFlg; most also exit at once, leaving later controls and lblTekiyouKamoku
        ' unset, and Shown then closes the form.
        Dim Aitesaki As String
        Dim cellZeikubun As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
        Dim arrTekiyou() As String
        Dim iloop As Integer
        Dim objInputMap As New FarPoint.Win.Spread.InputMap
        ' arrTekiyou and arrTekiyouCD start with one slot and grow in the loop below to one entry
        ' per tax category.
        ReDim Preserve arrTekiyou(0)
        Dim arrTekiyouCD() As String
        ReDim Preserve arrTekiyouCD(0)
        Dim iRtn As Integer
        Dim KarikataCD As String
        Dim KasikataCD As String
        Dim KariZeikbn As String
        Dim KasiZeikbn As String
        Dim sprdAiteSheet As FarPoint.Win.Spread.SheetView
        Dim sprdShiwake As FarPoint.Win.Spread.SheetView
        Dim sprdFurikae As FarPoint.Win.Spread.SheetView
        Dim TekiyouKamoku As String
        Dim dtbl As DataTable
        Dim Tekiyou As String
        Dim TekiyouCD As String
        Dim sAitesakiNAME As String
        Dim sTekiyou As String
        Dim Zeikubun As String
        Dim AiteCD As String
        Dim ZeiKubunCD As String

        Me.Text = "青色会計ソフトVer5.0<摘要一覧>"

        LoadErrFlg = False

        With sprdTekiyou
            ' Enter inside the grid moves to the next column and wraps to the next row, in both
            ' focus modes of the input map.
            objInputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            objInputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
            objInputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            objInputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        End With

        pnlTekiyou.BackColor = Color.FromKnownColor(KnownColor.Control)
        pnlTekiyouDirect.BackColor = Color.FromKnownColor(KnownColor.Control)
        TekiyouKamoku = ""
        Aitesaki = ""
        dtbl = Nothing

        With sprdTekiyou.Sheets(0)

            sprdAiteSheet = sprdAite.Sheets(0)
            sprdShiwake = fMain.sprdNikkei.Sheets(0)
            sprdFurikae = fMain.sprdFurikae.Sheets(0)

            ' Typed text is capped at 20 characters, the same length cmdOK cuts the composed
            ' description to.
            txtTekiyou.MaxLength = 20
            TekiyouChgflg = 0
            .RowCount = 0
            sprdAiteSheet.RowCount = 0

            If fMain.TabControl1.SelectedIndex = 0 Then
                ' First tab: the debit code is the join of cells 5 and 6 and is used as is; the
                ' credit code from cell 2 gets "00" appended when it has two characters or fewer
                ' after trimming, so "56" becomes "5600".
                KarikataCD = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 5).Value, "") & NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 6).Value, "") '科目
                KasikataCD = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 2).Value, "") '科目CD
                If Len(Trim(KasikataCD)) <= 2 Then
                    KasikataCD = KasikataCD & "00"
                End If

                AiteCD = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 10).Value, "") '相手先CD
                TekiyouCD = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 13).Value, "") '摘要コード
                Tekiyou = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 4).Value, "") '摘要
                ZeiKubunCD = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 11).Value, "") '税区分CD
                Zeikubun = NCK(sprdShiwake.Cells(sprdShiwake.ActiveRowIndex, 12).Value, "") '税区分
                KariZeikbn = KarikataCD
                KasiZeikbn = KasikataCD
            Else
                '不使用科目を含んでいたら
                If (NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 3).Value, "") = "" Or NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 5).Value, "") = "") Then
                    ' A row missing either account code on this tab is refused before anything
                    ' else is loaded.
                    LoadErrFlg = True
                    Exit Sub
                End If

                KarikataCD = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 3).Value, "") '借方科目コード
                ' Same two-character rule on both sides: "31" becomes "3100".
                If Len(KarikataCD) <= 2 Then
                    KarikataCD = KarikataCD & "00"
                End If

                KasikataCD = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 5).Value, "") '貸方科目コード
                If Len(KasikataCD) <= 2 Then
                    KasikataCD = KasikataCD & "00"
                End If

                KariZeikbn = KarikataCD
                KasiZeikbn = KasikataCD

                '相手先コード
                AiteCD = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 9).Value, "")
                '摘要コード
                TekiyouCD = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 12).Value, "")
                '摘要
                Tekiyou = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 7).Value, "")
                '税区分コード
                ZeiKubunCD = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 10).Value, "")
                '税区分
                Zeikubun = NCK(sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 11).Value, "")
            End If

            ' 入力されている科目コードが未入力科目でないか
            iRtn = fnchkBothSyuusi(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, KariZeikbn, KasiZeikbn, TekiyouKamoku)
            ' TekiyouKamoku is empty before this call and is the account used by every step after
            ' it; -1 or 2 flag an error, but loading continues and Shown still closes the form.
            If iRtn = -1 Or iRtn = 2 Then
                LoadErrFlg = True
            End If

            'マスタから科目の情報を取得
            iRtn = fnApp_GetKamokuInfo(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, TekiyouKamoku)
            If iRtn = -1 Then
                LoadErrFlg = True
                Exit Sub
            End If
            iRtn = fnApp_GetZeikubunInfo(dtbl)
            If iRtn = -1 Then
                LoadErrFlg = True
                Exit Sub
            End If
            ' Each tax category becomes one entry "code：name" in both the standalone combo and the
            ' column 2 cell type, so both lists have the same order.
            For iloop = 0 To dtbl.Rows.Count - 1
                'セルにコンボボックスを設定
                cmbZeikubun.Items.Add(dtbl.Rows(iloop).Item("ZEI_KUBUN_CD").ToString & "：" & dtbl.Rows(iloop).Item("ZEI_KUBUN").ToString())
                ReDim Preserve arrTekiyou(iloop) ' 税区分名
                ReDim Preserve arrTekiyouCD(iloop) ' 税区分コード
                arrTekiyou(iloop) = dtbl.Rows(iloop).Item("ZEI_KUBUN_CD").ToString & "：" & dtbl.Rows(iloop).Item("ZEI_KUBUN").ToString()
                arrTekiyouCD(iloop) = NCK(dtbl.Rows(iloop).Item("ZEI_KUBUN_CD").ToString, "0")
            Next
            ' Items and ItemData are parallel arrays: entry i shows arrTekiyou(i) and stores
            ' arrTekiyouCD(i) as the cell value.
            cellZeikubun.Items = arrTekiyou ' 税区分名
            cellZeikubun.ItemData = arrTekiyouCD
            cellZeikubun.EditorValue = FarPoint.Win.Spread.CellType.EditorValue.ItemData
            .Columns(2).CellType = cellZeikubun

            '税区分コードセルコンボードに値をセット
            If objKamoku.ZeiKubun > cmbZeikubun.Items.Count - 1 Then
                MessageBox.Show("税区分の規定値が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cmbZeikubun.SelectedIndex = -1
            Else
                cmbZeikubun.SelectedIndex = objKamoku.ZeiKubun
            End If

            ' With member tax setting 0 the tax column is greyed and the combo and its label
            ' disabled; otherwise the combo is enabled only when Zeilock is 0.
            If objKaiinn.Zeikubun = 0 Then
                .Columns(2).ForeColor = Color.LightGray
                cmbZeikubun.Enabled = False
                lbl税区分.Enabled = False
            Else
                .Columns(2).Visible = True
                If objKaiinn.Zeilock <> 0 Then
                    cmbZeikubun.Enabled = False
                Else
                    cmbZeikubun.Enabled = True
                End If
                lbl税区分.Enabled = True
            End If

            ' The combo cell type is already on column 2 here, so the loaded codes display as
            ' their category text.
            iRtn = fnDataSelect(TekiyouKamoku)
            If iRtn = -1 Then
                LoadErrFlg = True
                Exit Sub
            End If

            If iRtn = 1 Then
                '摘要の選択がない
                If TekiyouCD = "" Or TekiyouCD = "0" Or TekiyouCD = CStr(99999) Then
                    pnlTekiyou.BackColor = Color.FromKnownColor(KnownColor.Control)
                    pnlTekiyouDirect.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
                    Me.ActiveControl = Me.txtTekiyou
                Else
                    pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
                    pnlTekiyouDirect.BackColor = Color.FromKnownColor(KnownColor.Control)
                    Me.ActiveControl = Me.txtTekiyou
                End If
            Else
                ' With rows present, a real code is looked up in column 0; a match selects that
                ' whole row and highlights the list panel.
                If TekiyouCD <> "" And TekiyouCD <> "0" And TekiyouCD <> CStr(99999) Then
                    For iloop = 0 To .RowCount - 1
                        ' The Integer cell value is compared with the String code through VB
                        ' conversion, so "7" matches 7.
                        If .Cells(iloop, 0).Value = TekiyouCD Then
                            .SetActiveCell(iloop, 0)
                            .ClearSelection()
                            .AddSelection(iloop, 0, 1, .ColumnCount - 1)
                            pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
                            pnlTekiyouDirect.BackColor = Color.FromKnownColor(KnownColor.Control)
                            Me.ActiveControl = Me.sprdTekiyou
                            Exit For
                        End If
                    Next
                    ' After a For loop runs to its end the counter equals RowCount, while Exit For
                    ' leaves it smaller; so this branch means the code was not found and typed
                    ' mode is chosen.
                    If iloop = .RowCount Then
                        pnlTekiyou.BackColor = Color.FromKnownColor(KnownColor.Control)
                        pnlTekiyouDirect.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
                        Me.ActiveControl = Me.txtTekiyou
                    End If
                Else
                    ' No code at all preselects the first row in list mode; "0" or 99999 choose
                    ' typed mode.
                    If TekiyouCD = "" Then
                        pnlTekiyou.Focus()
                        sprdTekiyou.Focus()
                        .SetActiveCell(0, 0)
                        .AddSelection(0, 0, 1, .ColumnCount - 1)
                        pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
                        pnlTekiyouDirect.BackColor = Color.FromKnownColor(KnownColor.Control)
                        Me.ActiveControl = Me.sprdTekiyou
                    ElseIf TekiyouCD = "0" Or TekiyouCD = CStr(99999) Then
                        pnlTekiyou.BackColor = Color.FromKnownColor(KnownColor.Control)
                        pnlTekiyouDirect.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
                        Me.ActiveControl = Me.txtTekiyou
                    End If
                End If
            End If

            'マスタに相手先の設定があるか
            iRtn = fnchkBothAitesaki(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, KariZeikbn, KasiZeikbn, Aitesaki)

            If iRtn = -1 Or iRtn = 2 Then
                LoadErrFlg = True
                Exit Sub
            End If

            If iRtn = 1 Then
                'リストボックスに数設定
                Me.Width = 966
                pnlAitesaki.Visible = True
                '相手先の設定
                iRtn = fnSetAitesakiList(Aitesaki)
                ' Only -1 aborts; an empty partner list (1) is accepted.
                If iRtn < 0 Then
                    LoadErrFlg = True
                    Exit Sub
                End If
                sprdAite.TabStop = True
            Else
                pnlButton.Left = pnlTekiyou.Width + 30
                Me.Width = pnlButton.Left + pnlButton.Width + 30
                pnlAitesaki.Visible = False
                sprdAite.TabStop = False
            End If

            ' The row's saved partner code is preselected when found; without a code row 0 is
            ' selected, which cmdOK then reads as the partner if the user changes nothing.
            If AiteCD <> "" And AiteCD <> "0" Then
                For iloop = 0 To sprdAiteSheet.RowCount - 1
                    If sprdAiteSheet.Cells(iloop, 0).Value = AiteCD Then
                        sprdAiteSheet.SetActiveCell(iloop, 0)
                        sprdAiteSheet.ClearSelection()
                        sprdAiteSheet.AddSelection(iloop, 0, 1, sprdAiteSheet.ColumnCount - 1)
                        Exit For
                    End If
                Next
            Else
                sprdAiteSheet.SetActiveCell(0, 0)
                sprdAiteSheet.AddSelection(0, 0, 1, sprdAiteSheet.ColumnCount - 1)
            End If

            '初期値設定
            '条件→摘要が未登録　AND　会員区分=1(青色会計) AND　科目コード=55xx
            If (TekiyouCD = "" Or TekiyouCD = "0") And objKaiinn.Div = 1 And Strings.Left(TekiyouKamoku, 2) = "55" Then
                ' For member Div 1 and a 55xx account with no stored description code, the text
                ' box gets a fixed default instead of the row's text.
                txtTekiyou.Text = "月分"
            Else
                'メインにある摘要を設定
                sTekiyou = Tekiyou
                ' Reverses cmdOK's composition of text, partner and tag: a trailing
                ' three-character "(x)" is cut when the row has a tax code. Example: "RentShop(T)"
                ' becomes "RentShop".
                If (ZeiKubunCD <> "") And (ZeiKubunCD <> "0") AndAlso Len(sTekiyou) >= 3 AndAlso Mid$(sTekiyou, Len(sTekiyou) - 2, 1) = "(" AndAlso Strings.Right(sTekiyou, 1) = ")" Then
                    '税区分がある場合は末尾の税区分の表示を除く
                    sTekiyou = Strings.Left(sTekiyou, Len(sTekiyou) - 3)
                End If
                '相手先がある場合は末尾の相手先名を除く
                If (AiteCD <> "") And (AiteCD <> "0") Then
                    ' The name of the partner row selected above is then cut from the end by
                    ' length only, without comparing the text; with partner "Shop", "RentShop"
                    ' becomes "Rent", and a name longer than the text empties it.
                    sAitesakiNAME = NCK(sprdAiteSheet.Cells(sprdAiteSheet.ActiveRowIndex, 1).Value, "")
                    If (Len(sTekiyou) - Len(sAitesakiNAME)) >= 0 Then
                        sTekiyou = Strings.Left(sTekiyou, Len(sTekiyou) - Len(sAitesakiNAME))
                    Else
                        sTekiyou = ""
                    End If
                End If
                txtTekiyou.Text = sTekiyou
            End If

            ' The row's own tax code overrides the account default chosen earlier, again used as a
            ' list position.
            If ZeiKubunCD <> "" And ZeiKubunCD <> "0" Then
                cmbZeikubun.SelectedIndex = CInt(ZeiKubunCD)
            End If

            ' Edit and Delete are off on the first tab when the member has a tax setting;
            ' cmdEditCancel and cmdEditConf repeat this rule.
            If (objKaiinn.Zeikubun <> 0) And (fMain.TabControl1.SelectedIndex = 0) Then
                cmdEdit.Enabled = False
                cmdDel.Enabled = False
            Else
                cmdEdit.Enabled = True
                cmdDel.Enabled = True
            End If

            ' iRtn is the last result above: fnSetAitesakiList's when the partner panel is shown
            ' (0 only when partners were listed), otherwise fnchkBothAitesaki's. Only a 0 turns
            ' the title into the account name.
            If iRtn = 0 Then
                Me.Text = objKamoku.Kamoku_Name

            End If

            ' Set last; fnchkDeleteTekiyou and fnTekiyouUpdate read the account from this label.
            lblTekiyouKamoku.Text = TekiyouKamoku
        End With
    End Sub

    Private Sub txtTekiyou_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTekiyou.GotFocus
        ' Entering the text box switches to typed mode: the grid selection is dropped and the
        ' typed panel takes the highlight colour that cmdOK tests.
        If sprdTekiyou.Sheets(0).SelectionCount > 0 Then
            sprdTekiyou.Sheets(0).ClearSelection()
        End If
        pnlTekiyou.BackColor = Color.FromKnownColor(KnownColor.Control)
        pnlTekiyouDirect.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
    End Sub

    Private Sub cmbZeikubun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZeikubun.Click
        ' Clicking the combo drops any grid selection, without changing the panel colours.
        If sprdTekiyou.Sheets(0).SelectionCount > 0 Then
            sprdTekiyou.Sheets(0).ClearSelection()
        End If
    End Sub

    Private Sub cmbZeikubun_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZeikubun.GotFocus
        ' Same switch to typed mode as when the text box gets focus.
        If sprdTekiyou.Sheets(0).SelectionCount > 0 Then
            sprdTekiyou.Sheets(0).ClearSelection()
        End If
        pnlTekiyou.BackColor = Color.FromKnownColor(KnownColor.Control)
        pnlTekiyouDirect.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
    End Sub

    Private Sub txtTekiyou_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTekiyou.TextChanged

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Writes the chosen description into the active row of the main grid, saves the
        ' description grid to the master and closes the dialog. The list panel's colour decides
        ' the source: list mode takes code, text and tax code from the selected grid row; typed
        ' mode stores code 99999 with the typed text and the combo position as tax code.
        Dim Aitesaki As String
        Dim AitesakiCD As String
        Dim Tekiyou As String
        Dim TekiyouCD As String
        Dim ZeikubunCD As Integer
        Dim Zeikubunkakko As String
        Dim iRtn As Integer
        Dim cellZeikubun As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
        Dim sprdNikkei As FarPoint.Win.Spread.SheetView
        Dim sprdFurikae As FarPoint.Win.Spread.SheetView
        Dim sprdTekiyouSheet As FarPoint.Win.Spread.SheetView
        Dim sprdAiteSheet As FarPoint.Win.Spread.SheetView
        Dim tempkamoku As String

        sprdNikkei = fMain.sprdNikkei.Sheets(0)
        sprdFurikae = fMain.sprdFurikae.Sheets(0)
        sprdTekiyouSheet = sprdTekiyou.Sheets(0)
        sprdAiteSheet = sprdAite.Sheets(0)

        '摘要フォーカスがあるとき
        If pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210)) Then
            ' List mode needs a selected row; otherwise focus returns to the grid and nothing is
            ' written.
            If sprdTekiyouSheet.SelectionCount = 0 Then
                MessageBox.Show("摘要を選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sprdTekiyou.Focus()
                Exit Sub
            Else
                TekiyouCD = NCK(sprdTekiyouSheet.Cells(sprdTekiyouSheet.ActiveRowIndex, 0).Value, "0") '摘要コード
            End If
            Tekiyou = NCK(sprdTekiyouSheet.Cells(sprdTekiyouSheet.ActiveRowIndex, 1).Value, "") '摘要
            ZeikubunCD = CInt(NCK(sprdTekiyouSheet.Cells(sprdTekiyouSheet.ActiveRowIndex, 2).Value, "0")) '税区分CD'、科目のデフォルト
            ' tempkamoku is the displayed text of the tax cell, not its code; it feeds the bracket
            ' tag and goes into the main grid's tax-name cell.
            tempkamoku = sprdTekiyouSheet.GetText(sprdTekiyouSheet.ActiveRowIndex, 2)
        Else
            TekiyouCD = CStr(99999)
            Tekiyou = txtTekiyou.Text
            ' The combo position doubles as the tax code, as in Load.
            ZeikubunCD = cmbZeikubun.SelectedIndex
            tempkamoku = cmbZeikubun.Text
        End If

        ' When the partner panel is shown a partner must be selected; its name is appended to the
        ' description.
        If pnlAitesaki.Visible Then
            If sprdAiteSheet.SelectionCount = 0 Then
                MessageBox.Show("相手先を選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sprdAite.Focus()
                Exit Sub
            Else
                AitesakiCD = NCK(sprdAiteSheet.Cells(sprdAiteSheet.ActiveRowIndex, 0).Value, "0") '相手先コード
                Aitesaki = NCK(sprdAiteSheet.Cells(sprdAiteSheet.ActiveRowIndex, 1).Value, "") '相手先
            End If
        Else
            AitesakiCD = ""
            Aitesaki = ""
        End If

        '摘要の編集をする
        If ZeikubunCD = 0 Then
            Zeikubunkakko = ""
        Else
            ' A nonzero code gets a tag from the tax text, for example "(D)" for text "ABCD" with
            ' code 3 when the member setting is 1.
            Zeikubunkakko = fnCreateZeikubunKakko(objKaiinn.Zeikubun, ZeikubunCD, tempkamoku)
        End If

        If fMain.TabControl1.SelectedIndex = 0 Then
            ' The stored text is text, partner and tag cut to 20 characters: "Rent", "Shop" and
            ' "(C)" give "RentShop(C)" (11 characters), while a longer mix loses its end, the tag
            ' first. Cell 15 (cell 13 on the other tab) is set to 1 with it.
            sprdNikkei.Cells(sprdNikkei.ActiveRowIndex, 4).Value = Strings.Left(Tekiyou & Aitesaki & Zeikubunkakko, 20) '摘要
            sprdNikkei.Cells(sprdNikkei.ActiveRowIndex, 13).Value = TekiyouCD '摘要コード
            sprdNikkei.Cells(sprdNikkei.ActiveRowIndex, 11).Value = ZeikubunCD '税区分CD
            sprdNikkei.Cells(sprdNikkei.ActiveRowIndex, 12).Value = tempkamoku '税区分
            sprdNikkei.Cells(sprdNikkei.ActiveRowIndex, 10).Value = AitesakiCD '相手先CD

            sprdNikkei.Cells(sprdNikkei.ActiveRowIndex, 15).Value = 1

        Else
            sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 7).Value = Strings.Left(Tekiyou & Aitesaki & Zeikubunkakko, 20) '摘要
            sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 12).Value = TekiyouCD
            sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 10).Value = ZeikubunCD
            sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 11).Value = tempkamoku
            sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 9).Value = AitesakiCD
            sprdFurikae.Cells(sprdFurikae.ActiveRowIndex, 13).Value = 1
        End If

        ' fnTekiyouUpdate shows its own message on failure; the main form's flags are set and the
        ' dialog disposed either way.
        iRtn = fnTekiyouUpdate() '摘要の登録を行う
        fMain.gChangeItemF = 1
        fMain.gChangeKamokuCodeF = 0

        Me.Dispose()

    End Sub

    Private Sub sprdTekiyou_Advance(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.AdvanceEventArgs) Handles sprdTekiyou.Advance
        ' Cancels the grid's advance and sends focus to cmdEditConf, so leaving the grid by
        ' keyboard during entry lands on the confirm button.
        e.Cancel = True
        cmdEditConf.Focus()
    End Sub

    Private Sub sprdTekiyou_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdTekiyou.CellClick
        ' Copies the clicked row into the typed-entry controls; the tax code is again used as the
        ' combo position.
        txtTekiyou.Text = NCK(sprdTekiyou.Sheets(0).Cells(e.Row, 1).Value, "")
        cmbZeikubun.SelectedIndex = CInt(NCK(sprdTekiyou.Sheets(0).Cells(e.Row, 2).Value, "0"))
    End Sub

    Private Sub sprdTekiyou_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprdTekiyou.Change
        TekiyouChgflg = 1
    End Sub

    Private Sub sprdTekiyou_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdTekiyou.GotFocus
        ' Focus in the grid means list mode: the list panel takes the highlight colour and, if
        ' there are rows, the whole active row is selected so cmdOK finds a selection.
        pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210))
        pnlTekiyouDirect.BackColor = Color.FromKnownColor(KnownColor.Control)
        If sprdTekiyou.Sheets(0).RowCount <> 0 Then
            sprdTekiyou.Sheets(0).AddSelection(sprdTekiyou.Sheets(0).ActiveRowIndex, 0, 1, sprdTekiyou.Sheets(0).ColumnCount - 1)
        End If
    End Sub

    Private Sub pnlTekiyou_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    Private Sub pnlTekiyouDirect_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    Private Sub cmbZeikubun_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZeikubun.SelectedIndexChanged
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves the main grid untouched but still saves the description grid, so adds,
        ' edits and deletes made in the dialog are kept.
        Dim iRtn As Integer
        iRtn = fnTekiyouUpdate()
        Me.Dispose()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim objInputMap As New FarPoint.Win.Spread.InputMap
        Dim cellZeikubun As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
        ' Starts a new description row with the lowest free code, assuming the grid is in
        ' ascending code order: the first row whose code differs from its position + 1 marks the
        ' gap. Rows 1, 2, 4 give 3; rows 1, 2, 3 give 4 (RowCount + 1). Code 99999 is refused,
        ' since cmdOK uses it for typed text.
        Dim i0 As Long
        Dim i1 As Integer
        Dim CellCD As Long

        i0 = sprdTekiyou.Sheets(0).RowCount + 1
        For i1 = 0 To sprdTekiyou.Sheets(0).RowCount - 1
            CellCD = CLng(NCK(sprdTekiyou.Sheets(0).Cells(i1, 0).Value, "0"))
            If CellCD <> i1 + 1 Then
                i0 = i1 + 1
                Exit For
            End If
        Next i1

        If i0 = 99999 Then
            MessageBox.Show("摘要コードが99999になりましたこれ以上摘要を作成できません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The new row is appended last; cmdEditCancel relies on that when it removes the last row.
        sprdTekiyou.Sheets(0).RowCount = sprdTekiyou.Sheets(0).RowCount + 1
        ' Normal mode allows cell editing; cmdEditConf or cmdEditCancel restores RowMode.
        sprdTekiyou.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
        With sprdTekiyou
            objInputMap = sprdTekiyou.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            objInputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
            objInputMap = sprdTekiyou.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            objInputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        End With
        sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).RowCount - 1, 0).Value = i0 '摘要コード
        ' The account's default tax code fills the new row's tax cell.
        sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).RowCount - 1, 2).Value = objKamoku.ZeiKubun

        If sprdTekiyou.Sheets(0).RowCount > 1 Then
            ' All earlier rows are locked across columns 0 to 2 so that only the new row can be
            ' edited.
            sprdTekiyou.Sheets(0).Cells(0, 0, sprdTekiyou.Sheets(0).RowCount - 2, 2).Locked = True
        End If

        ' The new row's tax cell is also locked when the member locks tax or has tax setting 0.
        If objKaiinn.Zeilock <> 0 Or objKaiinn.Zeikubun = 0 Then
            sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).RowCount - 1, 2).Locked = True
        End If

        sprdTekiyou.ImeMode = ImeMode.[On]
        ' Only confirming or cancelling the entry stays possible until one of them runs.
        cmdAdd.Enabled = False
        cmdEdit.Enabled = False
        cmdDel.Enabled = False
        cmdOK.Enabled = False
        cmdCancel.Enabled = False
        cmdEditConf.Enabled = True
        cmdEditCancel.Enabled = True

        ' Scrolls the new row into view and starts editing in the text column.
        sprdTekiyou.ShowRow(0, sprdTekiyou.Sheets(0).RowCount - 1, FarPoint.Win.Spread.VerticalPosition.Bottom)
        pnlTekiyou.Focus()
        sprdTekiyou.Sheets(0).SetActiveCell(sprdTekiyou.Sheets(0).RowCount - 1, 1)
        sprdTekiyou.Focus()
    End Sub

    Private Sub cmdEditCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditCancel.Click
        ' Removes the last row, which is the row added by cmdAdd; cmdEdit leaves this button
        ' disabled, so it is reachable only after an add. Columns 1 and 2 of the remaining rows
        ' are unlocked again, while column 0 keeps the lock cmdAdd set.
        sprdTekiyou.Sheets(0).RemoveRows(sprdTekiyou.Sheets(0).RowCount - 1, 1)
        If sprdTekiyou.Sheets(0).RowCount <> 0 Then
            sprdTekiyou.Sheets(0).Cells(0, 1, sprdTekiyou.Sheets(0).RowCount - 1, 2).Locked = False
        End If
        ' RowMode makes the grid select whole rows again.
        sprdTekiyou.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

        cmdOK.Enabled = True
        cmdCancel.Enabled = True
        cmdAdd.Enabled = True
        cmdEditConf.Enabled = False
        cmdEditCancel.Enabled = False

        ' Same Edit and Delete rule as in Load.
        If (objKaiinn.Zeikubun <> 0) And (fMain.TabControl1.SelectedIndex = 0) Then
            cmdEdit.Enabled = False
            cmdDel.Enabled = False
        Else
            cmdEdit.Enabled = True
            cmdDel.Enabled = True
        End If

    End Sub

    Private Sub cmdEditConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditConf.Click
        ' Confirms an added or edited row; an empty text together with tax code 0 is refused and
        ' editing continues in the text cell.
        Dim TekiyouSheet As New FarPoint.Win.Spread.SheetView
        TekiyouSheet = sprdTekiyou.Sheets(0)
        With TekiyouSheet
            Dim Tekiyou As String
            Tekiyou = NCK(.Cells(.ActiveRowIndex, 1).Value, "") '摘要
            ' The tax cell holds the code as ItemData; an empty cell counts as 0.
            Dim ZeikubunCD As Integer = CInt(NCK(.Cells(.ActiveRowIndex, 2).Value, "0")) '税区分コード

            '摘要がない、かつ、税区分コード選択されていないなら確定しない
            If Tekiyou = "" And ZeikubunCD = 0 Then
                MessageBox.Show("税区分が「なし」の場合は、空白の摘要を作成することはできません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                .SetActiveCell(.ActiveRowIndex, 1)
                Exit Sub
            End If
            ' Sorting column 0 ascending restores code order, which cmdAdd's gap search depends
            ' on.
            .SortRows(0, True, False)

            ' Columns 1 and 2 are unlocked on all rows; the code column is left as it was.
            sprdTekiyou.Sheets(0).Cells(0, 1, sprdTekiyou.Sheets(0).RowCount - 1, 2).Locked = False
            .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

            ' Copies the active row into the typed-entry controls, with the tax code as combo
            ' position.
            txtTekiyou.Text = NCK(.Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 1).Value, "") '摘要
            cmbZeikubun.SelectedIndex = CInt(NCK(.Cells(.ActiveRowIndex, 2).Value, "0")) '税区分コード

            cmdOK.Enabled = True
            cmdCancel.Enabled = True
            cmdAdd.Enabled = True
            cmdEditConf.Enabled = False
            cmdEditCancel.Enabled = False

            If (objKaiinn.Zeikubun <> 0) And (fMain.TabControl1.SelectedIndex = 0) Then
                cmdEdit.Enabled = False
                cmdDel.Enabled = False
            Else
                cmdEdit.Enabled = True
                cmdDel.Enabled = True
            End If

            sprdTekiyou.Focus()
            sprdTekiyou.Sheets(0).AddSelection(sprdTekiyou.Sheets(0).ActiveRowIndex, 0, 1, sprdTekiyou.Sheets(0).ColumnCount - 1)
            cmdAdd.Focus()
        End With
    End Sub

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        ' Deletes the active row from the description grid after confirmation, unless
        ' fnchkDeleteTekiyou reports the code in use (1) or fails (-1). The deletion reaches the
        ' database only when fnTekiyouUpdate runs on OK or Cancel.
        Dim TekiyouCD As String
        Dim iRtn As Integer
        Dim sMsg As String
        Dim answer As Integer

        If sprdTekiyou.Sheets(0).RowCount <= 0 Then
            Exit Sub
        End If
        answer = MessageBox.Show("削除してよろしいですか？", "青色会計ソフトVer5.0", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If answer = DialogResult.No Then
            Exit Sub
        End If

        TekiyouCD = NCK(sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 0).Value, "0") '摘要コード

        iRtn = fnchkDeleteTekiyou(TekiyouCD)

        If iRtn = 1 Then
            sMsg = "選択された摘要は、仕訳データに使用されているため、修正できません。"
            MessageBox.Show(sMsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf iRtn = -1 Then
            Exit Sub
        End If

        ' After removal the controls show the row now active, or are blanked with combo position 0
        ' when the grid is empty.
        sprdTekiyou.Sheets(0).Rows.Remove(sprdTekiyou.Sheets(0).ActiveRowIndex, 1)
        If sprdTekiyou.Sheets(0).RowCount > 0 Then
            txtTekiyou.Text = NCK(sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 1).Value, "") '摘要
            cmbZeikubun.SelectedIndex = CInt(NCK(sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 2).Value, "0")) '税区分コード
        Else
            txtTekiyou.Text = ""
            cmbZeikubun.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' Opens the active row for editing unless its code is in use or the check fails. Every
        ' other row and the active row's code cell are locked, so only the text and, when allowed,
        ' the tax cell can change; cmdEditCancel stays disabled, so cmdEditConf is the only way
        ' out.
        Dim TekiyouCD As String
        Dim sMsg As String
        Dim iRtn As Integer
        Dim objInputMap As New FarPoint.Win.Spread.InputMap

        TekiyouCD = NCK(sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 0).Value, "0") '摘要コード
        iRtn = fnchkDeleteTekiyou(TekiyouCD)
        If iRtn = 1 Then
            sMsg = "選択された摘要は、仕訳データに使用されているため、修正できません。"
            MessageBox.Show(sMsg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf iRtn = -1 Then
            Exit Sub
        End If

        sprdTekiyou.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

        objInputMap = sprdTekiyou.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        objInputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        objInputMap = sprdTekiyou.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        objInputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
        ' Rows above the active one are locked; for row 0 there are none, hence the guard.
        If sprdTekiyou.Sheets(0).ActiveRowIndex <> 0 Then
            sprdTekiyou.Sheets(0).Cells(0, 0, sprdTekiyou.Sheets(0).ActiveRowIndex - 1, 2).Locked = True
        End If
        sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 0).Locked = True
        ' Rows below are locked unless the active row is the last.
        If sprdTekiyou.Sheets(0).ActiveRowIndex <> sprdTekiyou.Sheets(0).RowCount - 1 Then
            sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex + 1, 0, sprdTekiyou.Sheets(0).RowCount - 1, 2).Locked = True
        End If

        If objKaiinn.Zeilock <> 0 Or objKaiinn.Zeikubun = 0 Then
            sprdTekiyou.Sheets(0).Cells(sprdTekiyou.Sheets(0).ActiveRowIndex, 2).Locked = True
        End If

        cmdAdd.Enabled = False
        cmdEdit.Enabled = False
        cmdDel.Enabled = False
        cmdOK.Enabled = False
        cmdCancel.Enabled = False
        cmdEditConf.Enabled = True
        cmdEditCancel.Enabled = False
        pnlTekiyou.Focus()
        sprdTekiyou.Sheets(0).SetActiveCell(sprdTekiyou.Sheets(0).ActiveRowIndex, 1)
        sprdTekiyou.Focus()
    End Sub

    Private Sub sprdAite_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdAite.GotFocus
        ' Selects the whole active partner row, so cmdOK's selection check passes once the list
        ' has had focus.
        sprdAite.Sheets(0).AddSelection(sprdAite.Sheets(0).ActiveRowIndex, 0, 1, sprdAite.Sheets(0).ColumnCount - 1)
    End Sub
    '//=========================================================================
    '　機能：[表示後処理]
    '　引数：[sender]	ユーザー操作または、コード処理によってSender（イベントを起した側）を知るために使用
    '　引数：[e]
    '　戻値：[なし]
    '//=========================================================================
    Private Sub frmTekiyou_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Load only sets LoadErrFlg; the error is reported here once the form is visible, and the
        ' form is disposed without touching the main grid or the master.
        Dim msg As String
        msg = "摘要一覧は表示できません" & vbCrLf & "科目コードを確認してください"

        If LoadErrFlg = True Then
            MessageBox.Show(msg, "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            '本フォームを閉じる
            Me.Dispose()
        End If
    End Sub

End Class

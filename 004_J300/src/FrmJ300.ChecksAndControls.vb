' Validates rows on the form's daily-summary grid (sprdNikkei) and transfer-slip grid
' (sprdFurikae), switches the form between its initial and confirmed states, and keeps the cash
' and 課支消費税 figures current. Each grid check walks its sheet row by row. It loads a row into a
' clsNikkeiData or clsFurikaeData object, normalises some cells, reloads the object and passes it
' to the matching Row2 function. That function shows a message and returns -1 on the first rule
' broken. Dataset and fnKaji post a transfer amount into the daily grid and the cash and tax
' labels, and fnCalcHonjituGenkin derives today's cash balance from grid subtotals at glInpRow and
' glOutRow plus those labels. Shared state includes objKamoku, objKaiinn and the
' gChangeKamokuCodeF flag.
Imports System.Data.OleDb

Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

#Region "変数/Int"
#End Region

#Region "メソッド部(public)"
    ''' <summary>
    ''' 日計表　入力チェック
    ''' </summary>
    Public Function fnCheckNikkei(ByRef erRow As Integer) As Integer

        ' Returns 0 when no checked row fails, or -1 with erRow set to the first failing row index
        ' after its message has been shown. Only rows whose LeaveCellFlg is set are examined; each
        ' is normalised in the grid and then passed to fnCheckNikkeiRow2.
        Dim objNikkei As New clsNikkeiData
        Dim errmess As String = ""
        Dim Wkngk As Integer
        Dim Wkngk2 As String = ""
        Dim ir As Integer
        Dim ret As Integer

        ''2.日計表軽減用　チェック
        With sprdNikkei.Sheets(0)

            For ir = 0 To sprdNikkei.Sheets(0).RowCount - 1

                ' The single objNikkei instance is refilled from the grid for every row.
                SetNikkeiObj(ir, objNikkei)
                If objNikkei.LeaveCellFlg Then
                    ' Reaching glInpRow ends the scan, so later rows are not validated; this
                    ' happens only when that row's own LeaveCellFlg is set, otherwise the loop
                    ' walks past it.
                    If ir = glInpRow Then Exit For

                    ' A blank code or "00" means there is no non-cash counterpart, so the code and
                    ' name cells are cleared instead of looked up.
                    If objNikkei.現金以外4桁コード <> "" And _
                       objNikkei.現金以外4桁コード <> "00" Then
                        ' A nonzero result means the code was not found; on success the name
                        ' written to column 3 is taken from objKamoku.
                        Wkngk = fnApp_GetKamokuInfo_Not_Oyakamoku(lblKaiinnNo.Text, txtSNo.Text, objNikkei.現金以外4桁コード)
                        If Wkngk <> 0 Then
                            MessageBox.Show("科目コードが存在しません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' Both code and name are blanked before returning, so the rejected
                            ' code does not stay in the grid.
                            .Cells(ir, 2).Value = ""
                            .Cells(ir, 3).Value = ""
                            fnCheckNikkei = -1
                            erRow = ir
                            Exit Function
                        Else
                            .Cells(ir, 3).Value = objKamoku.Kamoku_Name
                        End If
                    Else
                        .Cells(ir, 2).Value = "" ''現金以外の科目コード
                        .Cells(ir, 3).Value = "" ''現金以外の科目名
                    End If

                    ' When gChangeKamokuCodeF is 1 and column 10 or 11 still holds a nonzero
                    ' value, the description and columns 10–13 are wiped and the flag is reset, so
                    ' only the first such row in the scan is cleared.
                    If (gChangeKamokuCodeF = 1) Then
                        If (NCK(.Cells(ir, 10).Value, "0") <> "0" Or _
                            NCK(.Cells(ir, 11).Value, "0") <> "0") Then
                            .Cells(ir, 4).Value = "" 'clear
                            .Cells(ir, 10).Value = "" ''相手先コード
                            .Cells(ir, 11).Value = ""
                            .Cells(ir, 12).Value = ""
                            .Cells(ir, 13).Value = ""
                            gChangeKamokuCodeF = 0
                        End If
                    End If

                    ' An empty description also clears columns 10–13, so a counterparty or tax
                    ' code cannot remain without one.
                    If objNikkei.摘要 = "" Then
                        .Cells(ir, 10).Value = ""
                        .Cells(ir, 11).Value = ""
                        .Cells(ir, 12).Value = ""
                        .Cells(ir, 13).Value = "" ''摘要コード
                    End If
                    ' Reload after the cell edits above so fnCheckNikkeiRow2 sees the cleared
                    ' values rather than those read at the top of the loop.
                    SetNikkeiObj(ir, objNikkei)
                    Wkngk = fnCheckNikkeiRow2(ir, objNikkei)
                    If Wkngk = -1 Then
                        fnCheckNikkei = -1
                        erRow = ir
                        Exit Function
                    End If
                End If
            Next

        End With

        fnCheckNikkei = 0

    End Function

    ''' <summary>
    ''' Applies the per-row journal rules to an already loaded objNikkei and returns -1 after a
    ''' message on the first violation, or 0 otherwise.
    ''' </summary>
    Public Function fnCheckNikkeiRow2(ByVal iRow As Long, ByVal objNikkei As clsNikkeiData) As Integer

        Dim marker As String = ""
        Dim syuusi As String = ""

        ' With a counterpart code present, "1100" is rejected in the non-cash column, and a
        ' counterpart equal to the leftmost account (左端科目) is rejected as a same-account entry.
        If objNikkei.現金以外4桁コード <> "" Then
            ' Both of these checks apply only when a non-cash amount was entered.
            If objNikkei.現金以外 <> 0 Then

                '現金科目チェック
                If objNikkei.現金以外4桁コード = "1100" Then
                    Beep()
                    MessageBox.Show("現金以外の科目に、現金の科目コードが設定されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                End If

                '貸借同一科目チェック
                If objNikkei.左端科目4桁コード = objNikkei.現金以外4桁コード Then
                    Beep()
                    MessageBox.Show("借方／貸方に同一科目が設定されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                End If
            End If
        Else
            ' A non-cash amount without a counterpart code is accepted only when objKaiinn.Out is
            ' 0.
            If objNikkei.現金以外 <> 0 Then
                If objKaiinn.Out <> 0 Then
                    Beep()
                    MessageBox.Show("現金以外の相手科目が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                End If
            End If
        End If

        '伝票数チェック
        If objNikkei.伝票数 < 2 Then
            ' The counterparty and consumption-tax checks run only for rows with a 伝票数 below 2
            ' that carry a cash or non-cash amount; rows with 2 or more skip them.
            If objNikkei.現金 <> 0 Or objNikkei.現金以外 <> 0 Then

                ''''20170516
                ''相手先明細が設定されているか否かのチェック
                Dim SyuusiChk As Integer
                Dim retf As Integer

                ' A result of 2, reported as both accounts carrying a counterparty setting,
                ' rejects the row; any other result of 1 or more requires a nonzero 相手先コード.
                SyuusiChk = KamokuCheck.fnchkBothAitesaki(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno _
                                                        , objNikkei.左端科目4桁コード, objNikkei.現金以外4桁コード, marker)
                If SyuusiChk = 2 Then
                    MessageBox.Show("借方、貸方の両方の科目に相手先の設定があるため、" & vbCrLf & _
                                    "仕訳を入力することはできません" _
                                    , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                ElseIf (SyuusiChk >= 1 And objNikkei.相手先コード = 0) Then
                    MessageBox.Show("相手先が設定されていません" & vbCrLf & _
                    "摘要欄でマウスの右ボタンをクリックし、摘要を設定してください" _
                      , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                End If

                ''  消費税科目チェック
                '')かつ、消費税の申告区分 が設定されていれば
                If objKaiinn.Zeikubun <> 0 Then
                    retf = KamokuCheck.fnchkBothSyuusi(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno _
                                                            , objNikkei.左端科目4桁コード, objNikkei.現金以外4桁コード, syuusi)
                    If retf = 2 Then
                        MessageBox.Show("消費税の課税対象となっているため" & vbCrLf & _
                                        "借方と貸方の両方が収支科目となる仕訳を設定することはできません" _
                         , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return -1
                    ElseIf (retf >= 1 And objNikkei.税区分コード = 0) Then
                        MessageBox.Show("消費税の区分が設定されていません" & vbCrLf & _
                                        "摘要欄でマウスの右ボタンをクリックし、摘要を設定してください" _
                           , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return -1
                    End If
                End If
                '''''20170516

            End If
        End If

        Return 0

    End Function
    ''' <summary>
    ''' 振替伝票　入力チェック
    ''' </summary>
    Public Function fnCheckFurikae(ByRef erRow As Integer) As Integer

        ' Same contract as fnCheckNikkei for the transfer grid: 0 on success, or -1 with erRow at
        ' the first failing row. The last sheet row is excluded from the loop. Only rows with
        ' LeaveCellFlg set and a nonzero 金額 are examined, so zero-amount rows pass untouched.
        Dim objFurikae As New clsFurikaeData
        Dim Wkngk2 As String = ""
        Dim Wkngk3 As String = ""
        Dim Wkngk As Integer
        Dim ir As Integer
        Dim ret As Integer

        With sprdFurikae.Sheets(0)
            Wkngk2 = ""
            Wkngk3 = ""
            For ir = 0 To sprdFurikae.Sheets(0).RowCount - 2

                SetFurikaeObj(ir, objFurikae)
                If objFurikae.LeaveCellFlg Then
                    If objFurikae.金額 <> 0 Then

                        '科目コードチェック
                        If objFurikae.借方4桁コード <> "" Then
                            ' Unlike the daily grid, a debit code that is not found stays in its
                            ' cell. A found code puts its name from objKamoku into column 4, and a
                            ' blank code clears column 4.
                            Wkngk = fnApp_GetKamokuInfo_Not_Oyakamoku(lblKaiinnNo.Text, txtSNo.Text, objFurikae.借方4桁コード)
                            If Wkngk <> 0 Then
                                MessageBox.Show("借方科目コードが存在しません", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnCheckFurikae = -1
                                erRow = ir
                                Exit Function
                            Else
                                .Cells(ir, 4).Value = objKamoku.Kamoku_Name ''科目名
                            End If
                        Else
                            .Cells(ir, 4).Value = "" ''科目名
                        End If

                        If objFurikae.貸方4桁コード <> "" Then
                            ' The credit side mirrors the debit side, using column 6 for the name.
                            Wkngk = fnApp_GetKamokuInfo_Not_Oyakamoku(lblKaiinnNo.Text, txtSNo.Text, objFurikae.貸方4桁コード)
                            If Wkngk <> 0 Then
                                MessageBox.Show("貸方科目コードが存在しません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                fnCheckFurikae = -1
                                erRow = ir
                                Exit Function
                            Else
                                .Cells(ir, 6).Value = objKamoku.Kamoku_Name ''科目名
                            End If
                        Else
                            .Cells(ir, 6).Value = "" ''科目名
                        End If

                        ' Same one-time clearing as in fnCheckNikkei, shifted to this grid's
                        ' layout: columns 9 and 10 are tested, and columns 7 and 9–12 are wiped.
                        If (gChangeKamokuCodeF = 1) Then
                            If (NCK(.Cells(ir, 9).Value, "0") <> "0" Or _
                                NCK(.Cells(ir, 10).Value, "0") <> "0") Then
                                .Cells(ir, 7).Value = "" 'clear
                                .Cells(ir, 9).Value = "" ''相手先コード
                                .Cells(ir, 10).Value = ""
                                .Cells(ir, 11).Value = ""
                                .Cells(ir, 12).Value = ""
                                gChangeKamokuCodeF = 0
                            End If
                        End If

                        ' An empty description drops the codes held in columns 9–12.
                        If objFurikae.摘要 = "" Then
                            .Cells(ir, 9).Value = ""
                            .Cells(ir, 10).Value = ""
                            .Cells(ir, 11).Value = ""
                            .Cells(ir, 12).Value = "" ''摘要コード
                        End If

                        ' Reload so the row check sees the cells as just normalised.
                        SetFurikaeObj(ir, objFurikae)
                        Wkngk = fnCheckFurikaeRow2(ir, objFurikae)
                        If Wkngk = -1 Then
                            fnCheckFurikae = -1
                            ' When cmdstr is "0", any active auto-filter on columns 0–13 is reset
                            ' before erRow is reported, so the grid shows all rows again.
                            If cmdstr = "0" Then
                                For i As Integer = 0 To 13
                                    If sprdFurikae.ActiveSheet.RowFilter.IsFiltered(i) Then
                                        sprdFurikae.ActiveSheet.AutoFilterReset(i)
                                    End If
                                Next
                            End If
                            erRow = ir
                            Exit Function
                        End If
                    End If
                End If
            Next

        End With

        fnCheckFurikae = 0

    End Function

    ''' <summary>
    ''' Checks one transfer row in order: date, then account pair, then counterparty and tax
    ''' settings. Returns -1 after a message on the first failure, or 0 otherwise; a zero 金額 skips
    ''' every check. It can also write into the grid, filling a blank side with "98" when
    ''' objKaiinn.Out is 0.
    ''' </summary>
    Public Function fnCheckFurikaeRow2(ByVal iRow As Integer, ByVal objFurikae As clsFurikaeData) As Integer

        Dim Wkngk As Integer
        Dim marker As String = ""
        Dim syuusi As String = ""

        If 0 <> objFurikae.金額 Then
            '伝票日付文字チェック
            If objFurikae.月日 = "" Then
                Beep()
                MessageBox.Show("伝票日付が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1 ''値が不正
            ElseIf InStr(1, objFurikae.月日, "_") > 0 Then
                Beep()
                MessageBox.Show("伝票日付が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1 ''値が不正
            Else
                '20140120追加　年を西暦にして日付チェックをする
                Dim strYear As String
                Dim strDate As String

                ' fnApp_ConvNen turns Kisyunbi, the year in lblNen and the month-day into the year
                ' string used for the date check below.
                strYear = commonApp.fnApp_ConvNen(commonApp.objKaiinn.Kisyunbi, CInt(lblNen.Text), objFurikae.月日)

                Dim WK_KESSANBI As Integer

                ' Without a "/", the value is padded to four digits and split in half, e.g. "315"
                ' becomes "0315" and yields year/03/15. With a "/", it is appended as typed, e.g.
                ' year/3/15. IsDate then rejects impossible dates such as 02/30.
                WK_KESSANBI = InStr(1, objFurikae.月日, "/")

                ' 日付の作成
                If WK_KESSANBI = 0 Then
                    ' 月と日を結合
                    strDate = strYear & "/" & Strings.Left(Format(CInt(objFurikae.月日), "0000"), 2) & "/" & Strings.Right(Format(CInt(objFurikae.月日), "0000"), 2)
                Else
                    ' 月と日を結合
                    strDate = strYear & "/" & objFurikae.月日
                End If

                '日付妥当性チェック
                If Not IsDate(strDate) Then
                    Beep()
                    MessageBox.Show("伝票日付が不正です。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                Else
                    ''2.貸借科目同一チェック
                    If objFurikae.借方4桁コード = "" And objFurikae.貸方4桁コード = "" Then
                        ' Both sides blank is rejected first, so the equality test below only
                        ' matches two identical non-blank codes.
                        MessageBox.Show("借方／貸方共に科目が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return -1
                    ElseIf objFurikae.借方4桁コード = objFurikae.貸方4桁コード Then
                        Beep()
                        MessageBox.Show("借方／貸方に同一科目が設定されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return -1
                    ElseIf objFurikae.借方4桁コード = "" Then
                        ' A single blank side is allowed only when objKaiinn.Out is 0, and then
                        ' "98" is written into the blank code cell (column 3 for debit, column 5
                        ' for credit); Dataset turns "98" back into an empty code. objFurikae is
                        ' not reloaded, so the checks below still see the blank code.
                        If objKaiinn.Out = 0 Then
                            '2005/03/07
                            sprdFurikae.Sheets(0).Cells(iRow, 3).Value = "98" '相殺相手科目コード ''借方
                        Else
                            ''1.入力必須項目チェック
                            Beep()
                            MessageBox.Show("借方科目が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        End If
                    ElseIf objFurikae.貸方4桁コード = "" Then
                        If objKaiinn.Out = 0 Then
                            '2005/03/07
                            sprdFurikae.Sheets(0).Cells(iRow, 5).Value = "98" '相殺相手科目コード ''貸方
                        Else
                            ''1.入力必須項目チェック
                            Beep()
                            MessageBox.Show("貸方科目が設定されていません。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        End If
                    Else
                        '事業主借数 20040411
                        If objFurikae.借方4桁コード = "5200" Then
                            ' With both sides set, "5200" may not be debited and "3200" may not be
                            ' credited, matching the account names given in these messages.
                            Beep()
                            MessageBox.Show("借方に「事業主借(科目コード52)」が設定されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        End If
                        '事業主貸数 20040411
                        If objFurikae.貸方4桁コード = "3200" Then
                            Beep()
                            MessageBox.Show("貸方に「事業主貸(科目コード32)」が設定されています。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        End If
                    End If

                    ''''20170516
                    ''相手先明細が設定されているか否かのチェック
                    Dim SyuusiChk As Integer
                    Dim retf As Integer

                    ' Same result codes as in fnCheckNikkeiRow2, but here they apply to every row
                    ' with an amount, with no 伝票数 condition.
                    SyuusiChk = KamokuCheck.fnchkBothAitesaki(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno _
                                                            , objFurikae.借方4桁コード, objFurikae.貸方4桁コード, marker)
                    If SyuusiChk = 2 Then
                        MessageBox.Show("借方、貸方の両方の科目に相手先の設定があるため、" & vbCrLf & _
                                        "仕訳を入力することはできません" _
                                        , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return -1
                    ElseIf (SyuusiChk >= 1 And objFurikae.相手先コード = 0) Then
                        MessageBox.Show("相手先が設定されていません" & vbCrLf & _
                        "摘要欄でマウスの右ボタンをクリックし、摘要を設定してください" _
                          , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return -1
                    End If

                    ''  消費税科目チェック
                    '')かつ、消費税の申告区分 が設定されていれば
                    If objKaiinn.Zeikubun <> 0 Then
                        retf = KamokuCheck.fnchkBothSyuusi(objKaiinn.KaiinnNo, objKaiinn.KaiinnSno _
                                                                , objFurikae.借方4桁コード, objFurikae.貸方4桁コード, syuusi)
                        If retf = 2 Then
                            MessageBox.Show("消費税の課税対象となっているため" & vbCrLf & _
                                            "借方と貸方の両方が収支科目となる仕訳を設定することはできません" _
                             , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        ElseIf (retf >= 1 And objFurikae.税区分コード = 0) Then
                            MessageBox.Show("消費税の区分が設定されていません" & vbCrLf & _
                                            "摘要欄でマウスの右ボタンをクリックし、摘要を設定してください" _
                               , "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        End If
                    End If

                    '''''20170516
                End If
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Switches the form between two states. In "初期", only the header fields and the confirm button
    ''' accept input. In "確定", the header fields lock and the grids, tab control and command buttons
    ''' open. Any other value changes nothing except cmdEnd, which is always enabled. With On Error
    ''' Resume Next, a failing assignment or Focus call is skipped and the remaining statements
    ''' still run.
    ''' </summary>
    Public Sub ContorolEnabled(ByVal usts As String)
        On Error Resume Next

        cmdEnd.Enabled = True

        Select Case usts
            Case "初期"
                cmbNen.Enabled = True
                cmbHyoujiHani.Enabled = True
                txtSNo.Enabled = True
                txtDenpyouTukihi.Enabled = True
                cmdConf.Enabled = True
                cmdNikkeiPrint.Enabled = False
                txtKajiSyouhi.Enabled = False
                TabControl1.Enabled = False
                sprdNikkei.Enabled = False
                sprdFurikae.Enabled = False
                cmdUp.Enabled = False
                cmdDel.Enabled = False
                cmdListDisp.Enabled = False
                TabControl1.Enabled = False
                cmdKensaku.Enabled = False
                cmdCommandList.Enabled = False
                cmdCommandTouroku.Enabled = False
                txtSNo.Focus()
            Case "確定"
                cmbNen.Enabled = False
                cmbHyoujiHani.Enabled = False
                txtSNo.Enabled = False
                txtDenpyouTukihi.Enabled = False
                cmdConf.Enabled = False
                cmdNikkeiPrint.Enabled = True
                cmdDel.Enabled = True
                ' The 課支消費税 input stays locked while lblKajiSyouhiMeisai shows 2 or more, and
                ' opens for lower values.
                If CInt(NCK(lblKajiSyouhiMeisai.Text, "0")) >= 2 Then
                    txtKajiSyouhi.Enabled = False ''課支消費税
                    cmbKajiSyouhi.Enabled = False
                Else
                    txtKajiSyouhi.Enabled = True ''課支消費税
                    cmbKajiSyouhi.Enabled = True
                End If
                TabControl1.Enabled = True
                sprdNikkei.Enabled = True
                sprdFurikae.Enabled = True
                cmdListDisp.Enabled = True
                cmdKensaku.Enabled = True
                cmdUp.Enabled = True
                cmdDel.Enabled = True
                cmdCommandList.Enabled = True
                cmdCommandTouroku.Enabled = True
                TabControl1.Enabled = True
                sprdNikkei.Focus()
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Sums column 0 of the rows above glInpRow into row glInpRow, and column 0 of the rows
    ''' strictly between glInpRow and glOutRow into row glOutRow. These subtotals overwrite whatever
    ''' those rows held, and the ranges rely on glInpRow being below glOutRow.
    ''' </summary>
    Public Sub fnCalcHonjituGenkin()

        Dim Wkingk As Decimal
        Dim StrZan As Decimal
        Dim NyuZBnkZan As Decimal
        Dim SyutZBnkZan As Decimal
        Dim StrLen As Integer
        Dim ir As Integer

        StrLen = 0
        NyuZBnkZan = 0
        SyutZBnkZan = 0

        For ir = 0 To (glInpRow - 1)
            NyuZBnkZan = NyuZBnkZan + CDec(NCK(sprdNikkei.Sheets(0).Cells(ir, 0).Value, "0"))
        Next
        sprdNikkei.Sheets(0).Cells(glInpRow, 0).Value = NyuZBnkZan

        For ir = (glInpRow + 1) To (glOutRow - 1)
            SyutZBnkZan = SyutZBnkZan + CDec(NCK(sprdNikkei.Sheets(0).Cells(ir, 0).Value, "0"))
        Next
        sprdNikkei.Sheets(0).Cells(glOutRow, 0).Value = SyutZBnkZan

        ' The previous balance goes through CLng, so any fraction in the label is rounded before
        ' the sum.
        StrZan = CLng(NCK(lblZenGenkinZandaka.Text, "0"))

        ' Balance = previous + input subtotal + lblNyuGenkin − output subtotal − lblSyutuGenkin;
        ' e.g. 10,000 + 3,000 + 500 − 2,000 − 1,000 = 10,500, shown as "10,500".
        Wkingk = StrZan + NyuZBnkZan + CLng(NCK(Trim(lblNyuGenkin.Text), "0")) _
                    - SyutZBnkZan - CDec(NCK(lblSyutuGenkin.Text, "0"))

        lblHonGenkinZandaka.Text = Format(Wkingk, "#,##0")

        '色変更
        If NCK(lblNyuGenkin.Text, "0") = "0" And NCK(lblSyutuGenkin.Text, "0") = "0" Then
            lblHonGenkinZandaka.ForeColor = Color.Black
        Else
            lblHonGenkinZandaka.ForeColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' Posts a transfer amount onto the first daily-grid row between Start and last whose columns 5
    ''' and 6 equal code and hojyo. Returns 1 when a row was updated and 0 when none matched.
    ''' Amounts are added to what the row already holds, so repeated calls accumulate.
    ''' </summary>
    Public Function Dataset(ByVal code As String, ByVal hojyo As String, ByVal aite_code As String, ByVal aite_hojyo As String, ByVal aite_kamokuname As String, ByVal objFurikae As clsFurikaeData, ByVal Start As Integer, ByVal last As Integer) As Integer

        Dim shkmkcd As String
        Dim sum As Decimal
        Dim hidsu As Long

        With sprdNikkei.Sheets(0)

            For ir As Integer = Start To last
                If code = NCK(.Cells(ir, 5).Value, "0") _
                    And hojyo = NCK(.Cells(ir, 6).Value, "0") Then


                    ' A cash counterpart ("11"/"00") adds the amount to column 0 and leaves the
                    ' counterpart code cell editable. Any other counterpart fills columns 2 and 3,
                    ' locks column 2 and adds the amount to column 1.
                    If aite_code = "11" And aite_hojyo = "00" Then ''現金
                        sum = NCK(.Cells(ir, 0).Value, "0") '借方
                        .Cells(ir, 0).Value = sum + objFurikae.金額
                        .Cells(ir, 2, ir, 2).Locked = False

                    Else
                        ' The counterpart code keeps its sub-code only when that is not "00": "21"
                        ' with "03" gives "2103", and "21" with "00" gives "21".
                        If aite_hojyo <> "00" Then
                            shkmkcd = aite_code & aite_hojyo
                        Else
                            shkmkcd = aite_code
                        End If

                        'debug 00124
                        If shkmkcd = "98" Then
                            ' "98", the placeholder that fnCheckFurikaeRow2 writes for a blank
                            ' side, is shown as an empty code.
                            shkmkcd = ""
                        End If

                        .Cells(ir, 2).Value = shkmkcd
                        .Cells(ir, 3).Value = aite_kamokuname ''相手先科目名
                        .Cells(ir, 2, ir, 2).Locked = True

                        sum = NCK(.Cells(ir, 1).Value, "0")
                        .Cells(ir, 1).Value = objFurikae.金額 + sum
                    End If
                    ' The row's description, counterparty code, tax codes, description code and
                    ' LeaveCellFlg are replaced by the transfer's values, not merged.
                    .Cells(ir, 4).Value = objFurikae.摘要 ''摘要
                    .Cells(ir, 10).Value = objFurikae.相手先コード ''相手先コード
                    .Cells(ir, 11).Value = objFurikae.税区分コード
                    .Cells(ir, 12).Value = objFurikae.税区分
                    .Cells(ir, 13).Value = objFurikae.摘要コード
                    .Cells(ir, 15).Value = objFurikae.LeaveCellFlg


                    ' Column 9 counts the transfers posted to this row; from the second one on,
                    ' columns 0–4 are locked against editing.
                    hidsu = CLng(NCK(.Cells(ir, 9).Value, "0"))
                    .Cells(ir, 9).Value = hidsu + 1
                    If (hidsu + 1) >= 2 Then
                        .Cells(ir, 0, ir, 4).Locked = True
                    End If

                    ' Only the first matching row is updated.
                    Return 1
                End If
            Next
        End With

        Return 0
    End Function
    ''' <summary>
    ''' Adjusts the 課支消費税 and daily cash figures for an entry with account 55-02 on one side.
    ''' Crediting 55-02 adds wkingaku to txtKajiSyouhi when the debit is 32-00, or to lblNyuGenkin
    ''' when it is 11-00. Debiting 55-02 subtracts wkingaku from txtKajiSyouhi when the credit is
    ''' 32-00, or adds it to lblSyutuGenkin when it is 11-00. Other pairs change nothing; e.g.
    ''' "1,200" with 300 credited to 55-02 against 32-00 becomes "1,500".
    ''' </summary>
    Public Function fnKaji(ByVal wKariKcd As String, ByVal wKariHcd As String, ByVal wKasiKcd As String, ByVal wKasiHcd As String, ByVal wkingaku As Decimal, ByVal zeikubuncd As Integer) As Integer

        Dim wuriage As Decimal  ''実際の売上
        Dim kajihizei As Decimal  ''課支消費税

        ' The current 課支消費税 is read once through CLng, so a fractional value is rounded before the
        ' adjustment.
        kajihizei = CLng(NCK(txtKajiSyouhi.Text, "0"))

        If wKasiKcd = "55" And wKasiHcd = "02" Then ''貸方
            If wKariKcd = "32" And wKariHcd = "00" Then
                txtKajiSyouhi.Text = Format(wkingaku + kajihizei, "#,##0") ''課支消費税
            ElseIf wKariKcd = "11" And wKariHcd = "00" Then
                lblNyuGenkin.Text = Format(CLng(NCK(Trim(lblNyuGenkin.Text), "0")) + wkingaku, "#,##0")
            End If
        ElseIf wKariKcd = "55" And wKariHcd = "02" Then
            If wKasiKcd = "32" And wKasiHcd = "00" Then
                txtKajiSyouhi.Text = Format(kajihizei - wkingaku, "#,##0") ''課支消費税
            ElseIf wKasiKcd = "11" And wKasiHcd = "00" Then
                lblSyutuGenkin.Text = Format(CLng(NCK(Trim(lblSyutuGenkin.Text), "0")) + wkingaku, "#,##0")
            End If
        End If
        ' The tax-category combo is set to zeikubuncd on every call, even when neither branch
        ' above applied, and the function always returns 0.
        cmbKajiSyouhi.SelectedIndex = zeikubuncd

        Return 0
    End Function
#End Region

End Class

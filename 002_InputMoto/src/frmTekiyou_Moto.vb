Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports InputMoto.InputMoto_common
Imports InputMoto.common
Imports InputMoto.KamokuCheck

''' <summary>
''' The description dialog of the ledger grid: lists the stored descriptions (MST_TEKIYOU) of the
''' row's income or expense account, or takes typed text, with a tax class and, when an account
''' of the row has partners, a partner. Its layout is 004_J300's description dialog
''' (frmTekiyou.Designer.vb, linked as the base class); the list is only read here, so the
''' buttons that maintain it stay hidden. On OK it writes into fMain.sprdMoto's active row:
''' column 5 the text, 10 the description code (99999 for typed text), 8 and 9 the tax class,
''' 6 the partner, 14 the changed flag.
''' </summary>
Friend Class frmTekiyou_Moto
    Inherits frmTekiyou

    ''' <summary>
    ''' Set by the load when the dialog cannot serve the row; Shown then tells and closes.
    ''' </summary>
    Dim LoadErrFlg As Boolean

    ''' <summary>
    ''' The tax mark put after the text, from the label "code：name": "(x)" with the name's first
    ''' letter for member tax settings 1 and 2 (codes 1-5 under setting 1 take the 4th
    ''' character), else empty.
    ''' </summary>
    Function fnCreateZeikubunKakko(ByVal KaiinnZeikubun As Integer, ByVal ZeikubunCD As Integer, ByVal Zeikubun As String) As String
        If KaiinnZeikubun = 1 Then
            If ZeikubunCD >= 1 And ZeikubunCD <= 5 Then
                Return "(" & Mid$(Zeikubun, 4, 1) & ")"
            End If
            Return "(" & Mid$(Zeikubun, 3, 1) & ")"
        ElseIf KaiinnZeikubun = 2 Then
            Return "(" & Mid$(Zeikubun, 3, 1) & ")"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Fills sprdAite with the partners of the account (commonApp.fnApp_CreateAiteTable, which
    ''' looks 56xx and 35xx up under 55xx for Div 1). Returns 0 with rows, 1 with none, -1 on error.
    ''' </summary>
    Function fnSetAitesakiList(ByVal AiteAriCD As String) As Integer
        Dim tbAite As DataTable = Nothing
        Dim ret As Integer = commonApp.fnApp_CreateAiteTable(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, AiteAriCD, tbAite)

        With sprdAite.Sheets(0)
            .RowCount = 0
            For Each row As DataRow In tbAite.Rows
                .RowCount = .RowCount + 1
                .Cells(.RowCount - 1, 0).Value = row("AITESAKI_CD").ToString
                .Cells(.RowCount - 1, 1).Value = row("AITESAKI_NAME").ToString
            Next
        End With
        Return ret
    End Function

    ''' <summary>
    ''' Fills sprdTekiyou with the stored descriptions of KamokuCD in code order. Returns 0 with
    ''' rows, 1 with none, -1 on error.
    ''' </summary>
    Function fnDataSelect(ByVal KamokuCD As String) As Integer
        Dim strSQL As String
        Dim objCMD As OleDb.OleDbCommand
        Dim objCON As New OleDb.OleDbConnection
        Dim objREAD As OleDb.OleDbDataReader

        With sprdTekiyou.Sheets(0)
            strSQL = "Select A.TEKIYOU_CD,A.TEKIYOU,A.ZEI_KUBUN_CD from MST_TEKIYOU A,MST_ZEIKUBUN B"
            strSQL = strSQL & " where A.KAIINN_NO=? AND A.KAIINN_SNO=? AND A.MKAMOKU_CD=?"
            strSQL = strSQL & " AND A.ZEI_KUBUN_CD=B.ZEI_KUBUN_CD AND B.KAIINN_NO=?"
            strSQL = strSQL & " order by A.TEKIYOU_CD"
            .RowCount = 0
            objCON.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\aoiro5_h.mdb"

            Try
                objCON.Open()
                objCMD = New OleDb.OleDbCommand(strSQL, objCON)
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.txtSNo.Text))
                objCMD.Parameters.AddWithValue("?", CInt(KamokuCD))
                objCMD.Parameters.AddWithValue("?", CDbl(fMain.lblKaiinnNo.Text))
                objREAD = objCMD.ExecuteReader
                Do While objREAD.Read
                    .RowCount = .RowCount + 1
                    .Cells(.RowCount - 1, 0).Value = CInt(NCK(objREAD.Item("TEKIYOU_CD").ToString, "0"))
                    .Cells(.RowCount - 1, 1).Value = objREAD.Item("TEKIYOU").ToString
                    .Cells(.RowCount - 1, 2).Value = objREAD.Item("ZEI_KUBUN_CD").ToString
                Loop
                objCON.Close()
            Catch ex As Exception
                If objCON.State = ConnectionState.Open Then objCON.Close()
                Return -1
            End Try

            Return If(.RowCount = 0, 1, 0)
        End With
    End Function

    ''' <summary>
    ''' The panel colour is the mode: a highlighted pnlTekiyou means OK takes the list's row, a
    ''' highlighted pnlTekiyouDirect means it takes the typed text.
    ''' </summary>
    Private Sub SetListMode(ByVal list As Boolean)
        pnlTekiyou.BackColor = If(list, ColorTranslator.FromOle(RGB(193, 213, 210)), Color.FromKnownColor(KnownColor.Control))
        pnlTekiyouDirect.BackColor = If(list, Color.FromKnownColor(KnownColor.Control), ColorTranslator.FromOle(RGB(193, 213, 210)))
    End Sub

    Private Sub frmTekiyou_Moto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sh As SheetView = fMain.sprdMoto.Sheets(0)
        Dim iRow As Integer = sh.ActiveRowIndex
        Dim cellZeikubun As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
        Dim arrTekiyou As New List(Of String)
        Dim arrTekiyouCD As New List(Of String)
        Dim dtbl As DataTable = Nothing
        Dim iRtn As Integer
        Dim MotoKamokuCD As String
        Dim AiteKamokuCD As String
        Dim TekiyouKamoku As String = ""
        Dim Aitesaki As String = ""
        Dim AiteCD As String
        Dim TekiyouCD As String
        Dim ZeiKubunCD As String
        Dim sTekiyou As String

        Me.Text = "青色会計ソフトVer5.0<摘要一覧>"
        LoadErrFlg = False

        For Each b As Button In New Button() {cmdAdd, cmdEdit, cmdDel, cmdEditConf, cmdEditCancel}
            b.Visible = False
        Next
        txtTekiyou.MaxLength = 20
        sprdTekiyou.Sheets(0).RowCount = 0
        sprdAite.Sheets(0).RowCount = 0

        ' The ledger account and the row's counter account ("12" is 1200, "512" is 0512).
        MotoKamokuCD = fMain.lblMKamokuCD.Text
        AiteKamokuCD = NCK(sh.Cells(iRow, 1).Value, "")
        If AiteKamokuCD <> "" Then
            If Len(AiteKamokuCD) <= 2 Then
                AiteKamokuCD = Format(CLng(AiteKamokuCD), "00") & "00"
            Else
                AiteKamokuCD = Format(CLng(AiteKamokuCD), "0000")
            End If
        End If
        AiteCD = NCK(sh.Cells(iRow, 6).Value, "")
        TekiyouCD = NCK(sh.Cells(iRow, 10).Value, "")
        ZeiKubunCD = NCK(sh.Cells(iRow, 8).Value, "")

        ' The account whose descriptions are listed: the income or expense one of the two.
        iRtn = fnchkBothSyuusi(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, MotoKamokuCD, AiteKamokuCD, TekiyouKamoku)
        If iRtn = -1 Or iRtn = 2 Then
            LoadErrFlg = True
            Exit Sub
        End If

        iRtn = commonApp.fnApp_GetKamokuInfo(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, TekiyouKamoku)
        iRtn = commonApp.fnApp_GetZeikubunInfo(dtbl)
        If iRtn = -1 Then
            LoadErrFlg = True
            Exit Sub
        End If
        ' The combo and the list's tax column show "code：name"; a list cell's value is the code.
        For iloop As Integer = 0 To dtbl.Rows.Count - 1
            arrTekiyou.Add(dtbl.Rows(iloop).Item("ZEI_KUBUN_CD").ToString & "：" & dtbl.Rows(iloop).Item("ZEI_KUBUN").ToString())
            arrTekiyouCD.Add(NCK(dtbl.Rows(iloop).Item("ZEI_KUBUN_CD").ToString, "0"))
            cmbZeikubun.Items.Add(arrTekiyou(iloop))
        Next
        cellZeikubun.Items = arrTekiyou.ToArray()
        cellZeikubun.ItemData = arrTekiyouCD.ToArray()
        cellZeikubun.EditorValue = FarPoint.Win.Spread.CellType.EditorValue.ItemData
        sprdTekiyou.Sheets(0).Columns(2).CellType = cellZeikubun

        ' The account's default tax class; the combo's index is the tax code.
        If commonApp.objKamoku.ZeiKubun <= cmbZeikubun.Items.Count - 1 Then
            cmbZeikubun.SelectedIndex = commonApp.objKamoku.ZeiKubun
        End If
        If ZeiKubunCD <> "" And ZeiKubunCD <> "0" Then
            cmbZeikubun.SelectedIndex = CInt(ZeiKubunCD)
        End If
        cmbZeikubun.Enabled = commonApp.objKaiinn.Zeikubun <> 0 And commonApp.objKaiinn.Zeilock = 0
        lbl税区分.Enabled = commonApp.objKaiinn.Zeikubun <> 0

        iRtn = fnDataSelect(TekiyouKamoku)
        If iRtn = -1 Then
            LoadErrFlg = True
            Exit Sub
        End If

        ' A stored description on the row is selected in the list; typed text, none, or an empty
        ' list start in typed entry.
        SetListMode(False)
        Me.ActiveControl = txtTekiyou
        With sprdTekiyou.Sheets(0)
            For iloop As Integer = 0 To .RowCount - 1
                If CStr(.Cells(iloop, 0).Value) = TekiyouCD Or (TekiyouCD = "" And iloop = 0) Then
                    .SetActiveCell(iloop, 0)
                    .ClearSelection()
                    .AddSelection(iloop, 0, 1, .ColumnCount - 1)
                    SetListMode(True)
                    Me.ActiveControl = sprdTekiyou
                    Exit For
                End If
            Next
        End With

        ' Partners are asked for when one account of the row has them.
        iRtn = fnchkBothAitesaki(fMain.lblKaiinnNo.Text, fMain.txtSNo.Text, MotoKamokuCD, AiteKamokuCD, Aitesaki)
        If iRtn = -1 Or iRtn = 2 Then
            LoadErrFlg = True
            Exit Sub
        End If
        If iRtn = 1 Then
            pnlAitesaki.Visible = True
            If fnSetAitesakiList(Aitesaki) < 0 Then
                LoadErrFlg = True
                Exit Sub
            End If
            With sprdAite.Sheets(0)
                For iloop As Integer = 0 To .RowCount - 1
                    If CStr(.Cells(iloop, 0).Value) = AiteCD Or ((AiteCD = "" Or AiteCD = "0") And iloop = 0) Then
                        .SetActiveCell(iloop, 0)
                        .ClearSelection()
                        .AddSelection(iloop, 0, 1, .ColumnCount - 1)
                        Exit For
                    End If
                Next
            End With
        Else
            pnlButton.Left = pnlTekiyou.Width + 30
            Me.Width = pnlButton.Left + pnlButton.Width + 30
            pnlAitesaki.Visible = False
            sprdAite.TabStop = False
        End If

        ' The row's text without the tax mark and the partner name that OK put after it.
        sTekiyou = NCK(sh.Cells(iRow, 5).Value, "")
        If ZeiKubunCD <> "" And ZeiKubunCD <> "0" And Len(sTekiyou) >= 3 AndAlso Mid(sTekiyou, Len(sTekiyou) - 2, 1) = "(" AndAlso Strings.Right(sTekiyou, 1) = ")" Then
            sTekiyou = Strings.Left(sTekiyou, Len(sTekiyou) - 3)
        End If
        If pnlAitesaki.Visible And AiteCD <> "" And AiteCD <> "0" And sprdAite.Sheets(0).RowCount > 0 Then
            Dim sAitesakiNAME As String = NCK(sprdAite.Sheets(0).Cells(sprdAite.Sheets(0).ActiveRowIndex, 1).Value, "")
            If sTekiyou.EndsWith(sAitesakiNAME) Then
                sTekiyou = Strings.Left(sTekiyou, Len(sTekiyou) - Len(sAitesakiNAME))
            End If
        End If
        txtTekiyou.Text = sTekiyou

        lblTekiyouKamoku.Text = TekiyouKamoku
    End Sub

    Private Sub frmTekiyou_Moto_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If LoadErrFlg = True Then
            MessageBox.Show("摘要一覧は表示できません" & vbCrLf & "科目コードを確認してください", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End If
    End Sub

    Private Sub frmTekiyou_Moto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub sprdTekiyou_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdTekiyou.GotFocus
        SetListMode(True)
        If sprdTekiyou.Sheets(0).RowCount <> 0 Then
            sprdTekiyou.Sheets(0).AddSelection(sprdTekiyou.Sheets(0).ActiveRowIndex, 0, 1, sprdTekiyou.Sheets(0).ColumnCount - 1)
        End If
    End Sub

    Private Sub sprdTekiyou_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprdTekiyou.CellClick
        If e.Row < 0 Then Exit Sub
        txtTekiyou.Text = NCK(sprdTekiyou.Sheets(0).Cells(e.Row, 1).Value, "")
        cmbZeikubun.SelectedIndex = CInt(NCK(sprdTekiyou.Sheets(0).Cells(e.Row, 2).Value, "0"))
    End Sub

    Private Sub txtTekiyou_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTekiyou.GotFocus, cmbZeikubun.GotFocus
        sprdTekiyou.Sheets(0).ClearSelection()
        SetListMode(False)
    End Sub

    Private Sub sprdAite_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprdAite.GotFocus
        sprdAite.Sheets(0).AddSelection(sprdAite.Sheets(0).ActiveRowIndex, 0, 1, sprdAite.Sheets(0).ColumnCount - 1)
    End Sub

    ''' <summary>
    ''' Writes the chosen or typed description, its tax class and the partner into the ledger's
    ''' active row, marks the row and the form as changed, and closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sh As SheetView = fMain.sprdMoto.Sheets(0)
        Dim sprdTekiyouSheet As SheetView = sprdTekiyou.Sheets(0)
        Dim sprdAiteSheet As SheetView = sprdAite.Sheets(0)
        Dim Aitesaki As String
        Dim AitesakiCD As String
        Dim Tekiyou As String
        Dim TekiyouCD As String
        Dim ZeikubunCD As Integer
        Dim Zeikubunkakko As String
        Dim tempkamoku As String

        If pnlTekiyou.BackColor = ColorTranslator.FromOle(RGB(193, 213, 210)) Then
            If sprdTekiyouSheet.SelectionCount = 0 Then
                MessageBox.Show("摘要を選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sprdTekiyou.Focus()
                Exit Sub
            End If
            TekiyouCD = NCK(sprdTekiyouSheet.Cells(sprdTekiyouSheet.ActiveRowIndex, 0).Value, "0")
            Tekiyou = NCK(sprdTekiyouSheet.Cells(sprdTekiyouSheet.ActiveRowIndex, 1).Value, "")
            ZeikubunCD = CInt(NCK(sprdTekiyouSheet.Cells(sprdTekiyouSheet.ActiveRowIndex, 2).Value, "0"))
            tempkamoku = sprdTekiyouSheet.GetText(sprdTekiyouSheet.ActiveRowIndex, 2)
        Else
            ' 99999 marks typed text with no stored code.
            TekiyouCD = CStr(99999)
            Tekiyou = txtTekiyou.Text
            ZeikubunCD = cmbZeikubun.SelectedIndex
            tempkamoku = cmbZeikubun.Text
        End If

        If pnlAitesaki.Visible Then
            If sprdAiteSheet.SelectionCount = 0 Then
                MessageBox.Show("相手先を選択してください。", "青色会計ソフトVer5.0", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sprdAite.Focus()
                Exit Sub
            End If
            AitesakiCD = NCK(sprdAiteSheet.Cells(sprdAiteSheet.ActiveRowIndex, 0).Value, "0")
            Aitesaki = NCK(sprdAiteSheet.Cells(sprdAiteSheet.ActiveRowIndex, 1).Value, "")
        Else
            AitesakiCD = ""
            Aitesaki = ""
        End If

        If ZeikubunCD <= 0 Then
            ZeikubunCD = 0
            Zeikubunkakko = ""
        Else
            Zeikubunkakko = fnCreateZeikubunKakko(commonApp.objKaiinn.Zeikubun, ZeikubunCD, tempkamoku)
        End If

        sh.Cells(sh.ActiveRowIndex, 5).Value = Strings.Left(Tekiyou & Aitesaki & Zeikubunkakko, 20) '摘要
        sh.Cells(sh.ActiveRowIndex, 10).Value = TekiyouCD '摘要コード
        sh.Cells(sh.ActiveRowIndex, 8).Value = ZeikubunCD '税区分CD
        sh.Cells(sh.ActiveRowIndex, 9).Value = tempkamoku '税区分
        sh.Cells(sh.ActiveRowIndex, 6).Value = AitesakiCD '相手先CD
        sh.Cells(sh.ActiveRowIndex, 14).Value = 1

        fMain.gChangeItemF = 1
        fMain.gChangeKamokuCodeF = 0

        Me.Close()
    End Sub

End Class

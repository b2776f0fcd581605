' Builds transfer entries in the first sheet of sprdFurikae from rows of the first sheet of
' sprdNikkei, plus one entry for the amount typed in txtKajiSyouhi, all dated with
' txtDenpyouTukihi. Source rows before index glInpRow are stamped "1" in target column 8, and rows
' between glInpRow and glOutRow are stamped "2". For each source amount the target is searched for
' a row with the same account pair, date and a compatible stamp; that row is overwritten, and
' otherwise a row is appended. Column 0 amounts are handled first, then column 1 amounts, then the
' household entry. Finally every target row with a zero amount is removed and focus moves to the
' target grid.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FrmJ300
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Always returns 0, so its real effect is the rewritten target sheet. The target's last row is
    ''' kept out of use: every search stops at RowCount - 2, and every append grows the sheet by one
    ''' and fills the row that was last before. Target column 2 is never written here.
    ''' </summary>
    Public Function fnSetFurikae() As Integer
        Dim sprd1 As New SheetView
        Dim sprd2 As New SheetView
        Dim wkstrKanjo As String
        Dim wkstrEda As String
        Dim wkstrKashikari As String
        Dim wkstrHojyoKamoku As String
        Dim wkstrFurikaeKanjo As String
        Dim wkstrDenpyouTukihi As String
        Dim wkintStayflg As Integer
        Dim intInpFlg As Integer

        ' Both variables now refer to the controls' own sheets, so writes through sprd2 change the
        ' grid directly, and the New SheetView objects created above are dropped.
        sprd1 = Me.sprdNikkei.Sheets(0)
        sprd2 = Me.sprdFurikae.Sheets(0)
        '借方科目

        Dim wkstrKanNm As String = ""

        ' First pass covers the upper region, rows 0 to glInpRow - 1, and is driven by the column
        ' 0 amount. Row glInpRow itself is skipped by both regions, since the lower loops start at
        ' glInpRow + 1.
        For j As Integer = 0 To glInpRow - 1 '入金行

            ' Only rows with text in column 0 produce an entry; a blank amount skips the row
            ' entirely.
            If common.NCK(sprd1.Cells(j, 0).Value, "") <> "" Then '金額
                ' Rows whose column 9 value is 2 or more are left out. NCK is given "0" as the
                ' fallback here.
                If CInt(common.NCK(sprd1.Cells(j, 9).Value, "0")) <= 1 Then 'Stay_Flag

                    Dim wkstrKanjyoKamoku As String
                    Dim wkstrKanjyoHojyo As String
                    Dim wkstrKashikataKamoku As String
                    Dim wkstrChouboMeisyou As String
                    Dim wkstrTekiyou As String
                    Dim wkdecKingaku As Decimal
                    Dim i As Integer
                    Dim wkstrTanaNm As String
                    Dim wkstrUriNm As String
                    Dim wkstrDenNo As String
                    Dim wkstrEdate As String

                    '入金作成
                    wkstrKanjyoKamoku = common.NCK(sprd1.Cells(j, 5).Value, "")
                    wkstrKanjyoHojyo = common.NCK(sprd1.Cells(j, 6).Value, "")
                    ' The account code is column 5 with column 6 appended, unless column 6 is
                    ' "00". For example "52" and "03" give "5203", while "52" and "00" give "52".
                    ' This joined code is what gets compared with target column 5, so the join
                    ' must produce the same text from run to run.
                    If wkstrKanjyoHojyo = "00" Then
                        wkstrKanjo = wkstrKanjyoKamoku
                    Else
                        wkstrKanjo = wkstrKanjyoKamoku & wkstrKanjyoHojyo
                    End If
                    ' Column 8 text becomes the description in target column 6, beside the account
                    ' code in column 5.
                    wkstrTekiyou = common.NCK(sprd1.Cells(j, 8).Value, "")


                    ' The opposite side is fixed to code "11", labelled 現金. wkstrEda is always
                    ' "00", so the branch below always yields "11" alone.
                    wkstrKashikataKamoku = "11"
                    wkstrEda = "00"
                    If wkstrEda = "00" Then
                        wkstrKashikari = wkstrKashikataKamoku
                    Else
                        wkstrKashikari = wkstrKashikataKamoku & wkstrEda
                    End If
                    wkstrChouboMeisyou = "現金"
                    ' Option Strict Off lets the cell text be assigned to a Decimal by implicit
                    ' conversion.
                    wkdecKingaku = common.NCK(sprd1.Cells(j, 0).Value, "0")
                    wkstrUriNm = common.NCK(sprd1.Cells(j, 4).Value, "")
                    ' wkstrKanNm is declared outside the loop but reassigned for every source row,
                    ' so no value carries over from one row to the next.
                    wkstrKanNm = common.NCK(sprd1.Cells(j, 10).Value, "")
                    wkstrTanaNm = common.NCK(sprd1.Cells(j, 11).Value, "")
                    wkstrDenNo = common.NCK(sprd1.Cells(j, 12).Value, "")
                    wkstrEdate = common.NCK(sprd1.Cells(j, 13).Value, "")

                    ' intInpFlg records whether an existing target row was reused; it is reset for
                    ' each source row.
                    intInpFlg = 0
                    ' The search excludes the target's last row.
                    For i = 0 To sprd2.RowCount - 2
                        wkstrFurikaeKanjo = common.NCK(sprd2.Cells(i, 5).Value, "")
                        wkstrHojyoKamoku = common.NCK(sprd2.Cells(i, 3).Value, "")
                        wkintStayflg = CInt(common.NCK(sprd2.Cells(i, 8).Value, "0"))
                        wkstrDenpyouTukihi = common.NCK(sprd2.Cells(i, 0).Value, "")
                        ' A target date without a slash is normalised before comparing; for
                        ' example "0415" becomes "04/15". The form field is only trimmed, not
                        ' normalised, so a form value without a slash can never equal a target
                        ' date that went through this step.
                        If InStr(wkstrDenpyouTukihi, "/") <= 0 Then
                            wkstrDenpyouTukihi = Strings.Left(wkstrDenpyouTukihi, 2) & "/" & Strings.Right(wkstrDenpyouTukihi, 2)
                        End If
                        ' A row is reused only when target column 5 equals this account, column 3
                        ' equals "11", the dates match and column 8 is 0 or 1. Rows stamped "2" by
                        ' the lower-region passes are therefore never taken here. Exit For means
                        ' only the first matching row is updated.
                        If wkstrKanjo = wkstrFurikaeKanjo And wkstrKashikari = wkstrHojyoKamoku And (wkintStayflg = 0 Or wkintStayflg = 1) And _
                            Trim(txtDenpyouTukihi.Text) = Trim(wkstrDenpyouTukihi) Then
                            intInpFlg = 1
                            ' The reused row is overwritten in full, including the date written
                            ' back in the form's own format. A later run with the same date
                            ' therefore finds and rewrites this row instead of adding another.
                            sprd2.Cells(i, 0).Value = txtDenpyouTukihi.Text
                            sprd2.Cells(i, 1).Value = wkdecKingaku
                            sprd2.Cells(i, 3).Value = wkstrKashikari
                            sprd2.Cells(i, 4).Value = wkstrChouboMeisyou
                            sprd2.Cells(i, 5).Value = wkstrKanjo
                            sprd2.Cells(i, 6).Value = wkstrTekiyou
                            sprd2.Cells(i, 7).Value = wkstrUriNm
                            ' Column 8 marks the region: "1" for upper rows. Because the searches
                            ' also accept 0, an unstamped row can be claimed by either region.
                            sprd2.Cells(i, 8).Value = "1"
                            sprd2.Cells(i, 9).Value = wkstrKanNm
                            sprd2.Cells(i, 10).Value = wkstrTanaNm
                            sprd2.Cells(i, 11).Value = wkstrDenNo
                            sprd2.Cells(i, 12).Value = wkstrEdate
                            ' Column 13 is set to 1 on every row this method writes.
                            sprd2.Cells(i, 13).Value = 1
                            Exit For
                        End If
                    Next
                    ' With no match, the sheet grows by one and the former last row, which is
                    ' index RowCount - 2 after the growth, is filled. For example, with 5 rows the
                    ' count becomes 6 and row 4 is written, leaving row 5 outside the next search.
                    If intInpFlg = 0 Then
                        '追加
                        sprd2.RowCount = sprd2.RowCount + 1
                        ' Columns 0 to 13 are filled except column 2, matching the update branch
                        ' field for field.
                        sprd2.Cells(sprd2.RowCount - 2, 0).Value = txtDenpyouTukihi.Text
                        sprd2.Cells(sprd2.RowCount - 2, 1).Value = wkdecKingaku
                        sprd2.Cells(sprd2.RowCount - 2, 3).Value = wkstrKashikari
                        sprd2.Cells(sprd2.RowCount - 2, 4).Value = wkstrChouboMeisyou
                        sprd2.Cells(sprd2.RowCount - 2, 5).Value = wkstrKanjo
                        sprd2.Cells(sprd2.RowCount - 2, 6).Value = wkstrTekiyou
                        sprd2.Cells(sprd2.RowCount - 2, 7).Value = wkstrUriNm
                        sprd2.Cells(sprd2.RowCount - 2, 8).Value = "1"
                        sprd2.Cells(sprd2.RowCount - 2, 9).Value = wkstrKanNm
                        sprd2.Cells(sprd2.RowCount - 2, 10).Value = wkstrTanaNm
                        sprd2.Cells(sprd2.RowCount - 2, 11).Value = wkstrDenNo
                        sprd2.Cells(sprd2.RowCount - 2, 12).Value = wkstrEdate
                        sprd2.Cells(sprd2.RowCount - 2, 13).Value = 1
                    End If
                End If
            End If
        Next

        ' Second pass covers the lower region, glInpRow + 1 to glOutRow - 1, again on the column 0
        ' amount. The sides are swapped: the source account goes to target columns 3 and 4, and
        ' the fixed "11"/現金 pair goes to columns 5 and 6.
        For j As Integer = glInpRow + 1 To glOutRow - 1 '入金行

            '電子レポートの非表示データを作成しない。
            If common.NCK(sprd1.Cells(j, 0).Value, "") <> "" Then '金額
                If CInt(common.NCK(sprd1.Cells(j, 9).Value, "0")) <= 1 Then
                    Dim wkstrKanjyoKamoku As String
                    Dim wkstrKanjyoHojyo As String
                    Dim wkstrKashikataKamoku As String
                    Dim wkstrChouboMeisyou As String
                    Dim wkstrTekiyou As String
                    Dim wkdecKingaku As Decimal
                    Dim i As Integer
                    Dim wkstrTanaNm As String
                    Dim wkstrUriNm As String
                    Dim wkstrDenNo As String
                    Dim wkstrEdate As String

                    '入金作成
                    wkstrKanjyoKamoku = common.NCK(sprd1.Cells(j, 5).Value, "")
                    wkstrKanjyoHojyo = common.NCK(sprd1.Cells(j, 6).Value, "")
                    If wkstrKanjyoHojyo = "00" Then
                        wkstrKashikari = wkstrKanjyoKamoku
                    Else
                        wkstrKashikari = wkstrKanjyoKamoku & wkstrKanjyoHojyo
                    End If
                    ' Column 8 text, which the first pass wrote to target column 6, goes to column
                    ' 4 here so it stays beside the swapped account.
                    wkstrChouboMeisyou = common.NCK(sprd1.Cells(j, 8).Value, "")


                    wkstrKashikataKamoku = "11"
                    wkstrEda = "00"
                    If wkstrEda = "00" Then
                        wkstrKanjo = wkstrKashikataKamoku
                    Else
                        wkstrKanjo = wkstrKashikataKamoku & wkstrEda
                    End If
                    wkstrTekiyou = "現金"
                    wkdecKingaku = common.NCK(sprd1.Cells(j, 0).Value, "0")
                    wkstrUriNm = common.NCK(sprd1.Cells(j, 4).Value, "")
                    wkstrKanNm = common.NCK(sprd1.Cells(j, 10).Value, "")
                    wkstrTanaNm = common.NCK(sprd1.Cells(j, 11).Value, "")
                    wkstrDenNo = common.NCK(sprd1.Cells(j, 12).Value, "")
                    wkstrEdate = common.NCK(sprd1.Cells(j, 13).Value, "")

                    intInpFlg = 0
                    ' Same search limit as the first pass; the last target row is never examined.
                    For i = 0 To sprd2.RowCount - 2
                        wkstrFurikaeKanjo = common.NCK(sprd2.Cells(i, 5).Value, "")
                        wkstrHojyoKamoku = common.NCK(sprd2.Cells(i, 3).Value, "")
                        wkintStayflg = CInt(common.NCK(sprd2.Cells(i, 8).Value, "0"))
                        wkstrDenpyouTukihi = common.NCK(sprd2.Cells(i, 0).Value, "")
                        If InStr(wkstrDenpyouTukihi, "/") <= 0 Then
                            wkstrDenpyouTukihi = Strings.Left(wkstrDenpyouTukihi, 2) & "/" & Strings.Right(wkstrDenpyouTukihi, 2)
                        End If
                        ' Same match as the first pass, but flag 0 or 2 is accepted, so
                        ' upper-region rows stamped "1" are not overwritten.
                        If wkstrKanjo = wkstrFurikaeKanjo And wkstrKashikari = wkstrHojyoKamoku And (wkintStayflg = 0 Or wkintStayflg = 2) And _
                            Trim(txtDenpyouTukihi.Text) = Trim(wkstrDenpyouTukihi) Then
                            intInpFlg = 1
                            sprd2.Cells(i, 0).Value = txtDenpyouTukihi.Text
                            sprd2.Cells(i, 1).Value = wkdecKingaku
                            sprd2.Cells(i, 3).Value = wkstrKashikari
                            sprd2.Cells(i, 4).Value = wkstrChouboMeisyou
                            sprd2.Cells(i, 5).Value = wkstrKanjo
                            sprd2.Cells(i, 6).Value = wkstrTekiyou
                            sprd2.Cells(i, 7).Value = wkstrUriNm
                            ' Lower-region rows are stamped "2".
                            sprd2.Cells(i, 8).Value = "2"
                            sprd2.Cells(i, 9).Value = wkstrKanNm
                            sprd2.Cells(i, 10).Value = wkstrTanaNm
                            sprd2.Cells(i, 11).Value = wkstrDenNo
                            sprd2.Cells(i, 12).Value = wkstrEdate
                            sprd2.Cells(i, 13).Value = 1
                            Exit For
                        End If
                    Next
                    If intInpFlg = 0 Then
                        '追加
                        sprd2.RowCount = sprd2.RowCount + 1
                        sprd2.Cells(sprd2.RowCount - 2, 0).Value = txtDenpyouTukihi.Text
                        sprd2.Cells(sprd2.RowCount - 2, 1).Value = wkdecKingaku
                        sprd2.Cells(sprd2.RowCount - 2, 3).Value = wkstrKashikari
                        sprd2.Cells(sprd2.RowCount - 2, 4).Value = wkstrChouboMeisyou
                        sprd2.Cells(sprd2.RowCount - 2, 5).Value = wkstrKanjo
                        sprd2.Cells(sprd2.RowCount - 2, 6).Value = wkstrTekiyou
                        sprd2.Cells(sprd2.RowCount - 2, 7).Value = wkstrUriNm
                        sprd2.Cells(sprd2.RowCount - 2, 8).Value = "2"
                        sprd2.Cells(sprd2.RowCount - 2, 9).Value = wkstrKanNm
                        sprd2.Cells(sprd2.RowCount - 2, 10).Value = wkstrTanaNm
                        sprd2.Cells(sprd2.RowCount - 2, 11).Value = wkstrDenNo
                        sprd2.Cells(sprd2.RowCount - 2, 12).Value = wkstrEdate
                        sprd2.Cells(sprd2.RowCount - 2, 13).Value = 1
                    End If
                End If
            End If
        Next
        '貸方作成
        For j As Integer = 0 To glInpRow - 1 '入金行
            ' Third pass returns to the upper region and is driven by the column 1 amount. The
            ' opposite account now comes from source columns 2 and 3 instead of the fixed cash
            ' pair.
            If common.NCK(sprd1.Cells(j, 1).Value, "") <> "" Then '金額
                If CInt(common.NCK(sprd1.Cells(j, 9).Value, "0")) <= 1 Then
                    Dim wkstrKanjyoKamoku As String
                    Dim wkstrKanjyoHojyo As String
                    Dim wkstrChouboMeisyou As String
                    Dim wkstrTekiyou As String
                    Dim wkdecKingaku As Decimal
                    Dim i As Integer
                    Dim wkstrTanaNm As String
                    Dim wkstrUriNm As String
                    Dim wkstrDenNo As String
                    Dim wkstrEdate As String

                    '入金作成
                    wkstrKanjyoKamoku = common.NCK(sprd1.Cells(j, 5).Value, "")
                    wkstrKanjyoHojyo = common.NCK(sprd1.Cells(j, 6).Value, "")
                    If wkstrKanjyoHojyo = "00" Then
                        wkstrKanjo = wkstrKanjyoKamoku
                    Else
                        wkstrKanjo = wkstrKanjyoKamoku & wkstrKanjyoHojyo
                    End If
                    wkstrTekiyou = common.NCK(sprd1.Cells(j, 8).Value, "")


                    ' An empty column 2 falls back to code "98", so target column 3 always
                    ' receives a non-empty code from this pass.
                    wkstrKashikari = common.NCK(sprd1.Cells(j, 2).Value, "")
                    If wkstrKashikari = "" Then
                        wkstrKashikari = "98"
                    End If
                    ' Column 3 text is written to target column 4, beside the column 2 code.
                    wkstrChouboMeisyou = common.NCK(sprd1.Cells(j, 3).Value, "")
                    wkdecKingaku = common.NCK(sprd1.Cells(j, 1).Value, "0")
                    wkstrUriNm = common.NCK(sprd1.Cells(j, 4).Value, "")
                    wkstrKanNm = common.NCK(sprd1.Cells(j, 10).Value, "")
                    wkstrTanaNm = common.NCK(sprd1.Cells(j, 11).Value, "")
                    wkstrDenNo = common.NCK(sprd1.Cells(j, 12).Value, "")
                    wkstrEdate = common.NCK(sprd1.Cells(j, 13).Value, "")

                    intInpFlg = 0
                    For i = 0 To sprd2.RowCount - 2
                        wkstrFurikaeKanjo = common.NCK(sprd2.Cells(i, 5).Value, "")
                        wkstrHojyoKamoku = common.NCK(sprd2.Cells(i, 3).Value, "")
                        wkintStayflg = CInt(common.NCK(sprd2.Cells(i, 8).Value, "0"))
                        wkstrDenpyouTukihi = common.NCK(sprd2.Cells(i, 0).Value, "")
                        If InStr(wkstrDenpyouTukihi, "/") <= 0 Then
                            wkstrDenpyouTukihi = Strings.Left(wkstrDenpyouTukihi, 2) & "/" & Strings.Right(wkstrDenpyouTukihi, 2)
                        End If
                        ' The extra test rejects any target row whose column 3 is "11". So when
                        ' source column 2 holds "11" the search cannot succeed, a new row is
                        ' always appended, and rows written by the first pass stay untouched.
                        If wkstrKanjo = wkstrFurikaeKanjo And wkstrKashikari = wkstrHojyoKamoku And wkstrHojyoKamoku <> "11" And (wkintStayflg = 0 Or wkintStayflg = 1) And _
                            Trim(txtDenpyouTukihi.Text) = Trim(wkstrDenpyouTukihi) Then
                            intInpFlg = 1
                            sprd2.Cells(i, 0).Value = txtDenpyouTukihi.Text
                            sprd2.Cells(i, 1).Value = wkdecKingaku
                            sprd2.Cells(i, 3).Value = wkstrKashikari
                            sprd2.Cells(i, 4).Value = wkstrChouboMeisyou
                            sprd2.Cells(i, 5).Value = wkstrKanjo
                            sprd2.Cells(i, 6).Value = wkstrTekiyou
                            sprd2.Cells(i, 7).Value = wkstrUriNm
                            sprd2.Cells(i, 8).Value = "1"
                            sprd2.Cells(i, 9).Value = wkstrKanNm
                            sprd2.Cells(i, 10).Value = wkstrTanaNm
                            sprd2.Cells(i, 11).Value = wkstrDenNo
                            sprd2.Cells(i, 12).Value = wkstrEdate
                            sprd2.Cells(i, 13).Value = 1
                            Exit For
                        End If
                    Next
                    If intInpFlg = 0 Then
                        '追加
                        sprd2.RowCount = sprd2.RowCount + 1
                        sprd2.Cells(sprd2.RowCount - 2, 0).Value = txtDenpyouTukihi.Text
                        sprd2.Cells(sprd2.RowCount - 2, 1).Value = wkdecKingaku
                        sprd2.Cells(sprd2.RowCount - 2, 3).Value = wkstrKashikari
                        sprd2.Cells(sprd2.RowCount - 2, 4).Value = wkstrChouboMeisyou
                        sprd2.Cells(sprd2.RowCount - 2, 5).Value = wkstrKanjo
                        sprd2.Cells(sprd2.RowCount - 2, 6).Value = wkstrTekiyou
                        sprd2.Cells(sprd2.RowCount - 2, 7).Value = wkstrUriNm
                        sprd2.Cells(sprd2.RowCount - 2, 8).Value = "1"
                        sprd2.Cells(sprd2.RowCount - 2, 9).Value = wkstrKanNm
                        sprd2.Cells(sprd2.RowCount - 2, 10).Value = wkstrTanaNm
                        sprd2.Cells(sprd2.RowCount - 2, 11).Value = wkstrDenNo
                        sprd2.Cells(sprd2.RowCount - 2, 12).Value = wkstrEdate
                        sprd2.Cells(sprd2.RowCount - 2, 13).Value = 1
                    End If
                End If
            End If
        Next
        ' Fourth pass covers the lower region with the column 1 amount, mirroring the third pass
        ' with the sides swapped. Source columns 5 and 6 go to target column 3, and column 2 (or
        ' "98") goes to column 5.
        For j As Integer = glInpRow + 1 To glOutRow - 1 '入金行

            '電子レポートに表示するデータの作成
            If common.NCK(sprd1.Cells(j, 1).Value, "") <> "" Then '金額
                If CInt(common.NCK(sprd1.Cells(j, 9).Value, "0")) <= 1 Then

                    Dim wkstrKanjyoKamoku As String
                    Dim wkstrKanjyoHojyo As String
                    Dim wkstrChouboMeisyou As String
                    Dim wkstrTekiyou As String
                    Dim wkdecKingaku As Decimal
                    Dim i As Integer
                    Dim wkstrTanaNm As String
                    Dim wkstrUriNm As String
                    Dim wkstrDenNo As String
                    Dim wkstrEdate As String

                    wkstrKanjyoKamoku = common.NCK(sprd1.Cells(j, 5).Value, "")
                    wkstrKanjyoHojyo = common.NCK(sprd1.Cells(j, 6).Value, "")
                    If wkstrKanjyoHojyo = "00" Then
                        wkstrKashikari = wkstrKanjyoKamoku
                    Else
                        wkstrKashikari = wkstrKanjyoKamoku & wkstrKanjyoHojyo
                    End If
                    wkstrChouboMeisyou = common.NCK(sprd1.Cells(j, 8).Value, "")
                    ' Unlike the third pass, the column 2 code (or "98") goes to target column 5,
                    ' and column 3 text goes to column 6.
                    wkstrKanjo = common.NCK(sprd1.Cells(j, 2).Value, "")
                    If wkstrKanjo = "" Then
                        wkstrKanjo = "98"
                    End If
                    wkstrTekiyou = common.NCK(sprd1.Cells(j, 3).Value, "")
                    wkdecKingaku = common.NCK(sprd1.Cells(j, 1).Value, "0")
                    wkstrUriNm = common.NCK(sprd1.Cells(j, 4).Value, "")
                    wkstrKanNm = common.NCK(sprd1.Cells(j, 10).Value, "")
                    wkstrTanaNm = common.NCK(sprd1.Cells(j, 11).Value, "")
                    wkstrDenNo = common.NCK(sprd1.Cells(j, 12).Value, "")
                    wkstrEdate = common.NCK(sprd1.Cells(j, 13).Value, "")

                    intInpFlg = 0
                    For i = 0 To sprd2.RowCount - 2
                        wkstrFurikaeKanjo = common.NCK(sprd2.Cells(i, 5).Value, "")
                        wkstrHojyoKamoku = common.NCK(sprd2.Cells(i, 3).Value, "")
                        wkintStayflg = CInt(common.NCK(sprd2.Cells(i, 8).Value, "0"))
                        wkstrDenpyouTukihi = common.NCK(sprd2.Cells(i, 0).Value, "")
                        If InStr(wkstrDenpyouTukihi, "/") <= 0 Then
                            wkstrDenpyouTukihi = Strings.Left(wkstrDenpyouTukihi, 2) & "/" & Strings.Right(wkstrDenpyouTukihi, 2)
                        End If
                        ' Here the "11" exclusion applies to target column 5, the side where this
                        ' pass puts the column 2 code, and flags 0 or 2 are accepted.
                        If wkstrKanjo = wkstrFurikaeKanjo And wkstrKashikari = wkstrHojyoKamoku And wkstrFurikaeKanjo <> "11" And (wkintStayflg = 0 Or wkintStayflg = 2) And _
                            Trim(txtDenpyouTukihi.Text) = Trim(wkstrDenpyouTukihi) Then
                            intInpFlg = 1
                            sprd2.Cells(i, 0).Value = txtDenpyouTukihi.Text
                            sprd2.Cells(i, 1).Value = wkdecKingaku
                            sprd2.Cells(i, 3).Value = wkstrKashikari
                            sprd2.Cells(i, 4).Value = wkstrChouboMeisyou
                            sprd2.Cells(i, 5).Value = wkstrKanjo
                            sprd2.Cells(i, 6).Value = wkstrTekiyou
                            sprd2.Cells(i, 7).Value = wkstrUriNm
                            sprd2.Cells(i, 8).Value = "2"
                            sprd2.Cells(i, 9).Value = wkstrKanNm
                            sprd2.Cells(i, 10).Value = wkstrTanaNm
                            sprd2.Cells(i, 11).Value = wkstrDenNo
                            sprd2.Cells(i, 12).Value = wkstrEdate
                            sprd2.Cells(i, 13).Value = 1
                            Exit For
                        End If
                    Next
                    If intInpFlg = 0 Then
                        '追加
                        sprd2.RowCount = sprd2.RowCount + 1
                        sprd2.Cells(sprd2.RowCount - 2, 0).Value = txtDenpyouTukihi.Text
                        sprd2.Cells(sprd2.RowCount - 2, 1).Value = wkdecKingaku
                        sprd2.Cells(sprd2.RowCount - 2, 3).Value = wkstrKashikari
                        sprd2.Cells(sprd2.RowCount - 2, 4).Value = wkstrChouboMeisyou
                        sprd2.Cells(sprd2.RowCount - 2, 5).Value = wkstrKanjo
                        sprd2.Cells(sprd2.RowCount - 2, 6).Value = wkstrTekiyou
                        sprd2.Cells(sprd2.RowCount - 2, 7).Value = wkstrUriNm
                        sprd2.Cells(sprd2.RowCount - 2, 8).Value = "2"
                        sprd2.Cells(sprd2.RowCount - 2, 9).Value = wkstrKanNm
                        sprd2.Cells(sprd2.RowCount - 2, 10).Value = wkstrTanaNm
                        sprd2.Cells(sprd2.RowCount - 2, 11).Value = wkstrDenNo
                        sprd2.Cells(sprd2.RowCount - 2, 12).Value = wkstrEdate
                        sprd2.Cells(sprd2.RowCount - 2, 13).Value = 1
                    End If
                End If
            End If
        Next

        ' The household entry is built only when the label's number is 0 or 1, with "0" as the NCK
        ' fallback for the label text.
        If CInt(common.NCK(Me.lblKajiSyouhiMeisai.Text, "0")) <= 1 Then

            '家事消費の作成
            Dim wkstrKanjyoKamoku As String
            Dim wkstrKanjyoHojyo As String
            Dim wkstrKashikataKamoku As String
            Dim wkstrChouboMeisyou As String
            Dim wkstrTekiyou As String
            Dim wkdecKingaku As Decimal
            Dim i As Integer
            Dim wkstrMeisaiCode As String
            Dim wkstrTanaNm As String
            Dim wkstrUriNm As String
            Dim wkstrKubunNm As String

            ' The accounts are fixed: "55" and "02" join to "5502" for column 5, and "32" (its eda
            ' is "00") goes to column 3.
            wkstrKanjyoKamoku = "55"
            wkstrKanjyoHojyo = "02"
            If wkstrKanjyoHojyo = "00" Then
                wkstrKanjo = wkstrKanjyoKamoku
            Else
                wkstrKanjo = wkstrKanjyoKamoku & wkstrKanjyoHojyo
            End If
            wkstrTekiyou = "家事消費"
            wkstrKashikataKamoku = "32"
            wkstrEda = "00"
            If wkstrEda = "00" Then
                wkstrKashikari = wkstrKashikataKamoku
            Else
                wkstrKashikari = wkstrKashikataKamoku & wkstrEda
            End If
            wkstrChouboMeisyou = "事業主貸"
            ' A zero amount still writes or updates a row here; the final sweep then removes that
            ' row.
            wkdecKingaku = common.NCK(Me.txtKajiSyouhi.Text, "0")
            ' The selected index itself, converted to text under Option Strict Off, is stored in
            ' target column 10.
            wkstrMeisaiCode = Me.cmbKajiSyouhi.SelectedIndex
            wkstrUriNm = Me.cmbKajiSyouhi.Text
            ' The number 99999 is stored as the string "99999" and written to target column 12.
            wkstrTanaNm = 99999
            ' Column 7 gets one character of the combo text in brackets. Under Zeikubun 1, indices
            ' 1 to 5 take the fourth character and later indices the third. Under Zeikubun 2 the
            ' third character is always used. Index 0, or any other Zeikubun, gives an empty
            ' string. For example, text "ABCDE" at index 2 under Zeikubun 1 gives "(D)".
            If cmbKajiSyouhi.SelectedIndex = 0 Then
                wkstrKubunNm = ""
            ElseIf commonApp.objKaiinn.Zeikubun = 1 Then
                If cmbKajiSyouhi.SelectedIndex >= 1 And cmbKajiSyouhi.SelectedIndex <= 5 Then
                    wkstrKubunNm = "(" & Mid(cmbKajiSyouhi.Text, 4, 1) & ")"
                Else
                    wkstrKubunNm = "(" & Mid(cmbKajiSyouhi.Text, 3, 1) & ")"
                End If
            ElseIf commonApp.objKaiinn.Zeikubun = 2 Then
                wkstrKubunNm = "(" & Mid(cmbKajiSyouhi.Text, 3, 1) & ")"
            Else
                wkstrKubunNm = ""
            End If
            intInpFlg = 0
            For i = 0 To sprd2.RowCount - 2
                wkstrFurikaeKanjo = common.NCK(sprd2.Cells(i, 5).Value, "")
                wkstrHojyoKamoku = common.NCK(sprd2.Cells(i, 3).Value, "")
                wkintStayflg = CInt(common.NCK(sprd2.Cells(i, 8).Value, "0"))
                wkstrDenpyouTukihi = common.NCK(sprd2.Cells(i, 0).Value, "")
                If InStr(wkstrDenpyouTukihi, "/") <= 0 Then
                    wkstrDenpyouTukihi = Strings.Left(wkstrDenpyouTukihi, 2) & "/" & Strings.Right(wkstrDenpyouTukihi, 2)
                End If
                ' Unlike the passes above, this search ignores column 8, so a row with the same
                ' account pair and date is reused whatever its stamp.
                If wkstrKanjo = wkstrFurikaeKanjo And wkstrKashikari = wkstrHojyoKamoku And _
                    Trim(txtDenpyouTukihi.Text) = Trim(wkstrDenpyouTukihi) Then
                    intInpFlg = 1
                    sprd2.Cells(i, 0).Value = txtDenpyouTukihi.Text
                    sprd2.Cells(i, 1).Value = wkdecKingaku
                    sprd2.Cells(i, 3).Value = wkstrKashikari
                    sprd2.Cells(i, 4).Value = wkstrChouboMeisyou
                    sprd2.Cells(i, 5).Value = wkstrKanjo
                    sprd2.Cells(i, 6).Value = wkstrTekiyou
                    ' This entry uses columns 7 and 9 to 12 differently from the source-row
                    ' passes. They hold the bracketed character, an empty column 9, the combo
                    ' index, the combo text and "99999".
                    sprd2.Cells(i, 7).Value = wkstrKubunNm
                    sprd2.Cells(i, 8).Value = "1"
                    sprd2.Cells(i, 9).Value = ""
                    sprd2.Cells(i, 10).Value = wkstrMeisaiCode
                    sprd2.Cells(i, 11).Value = wkstrUriNm
                    sprd2.Cells(i, 12).Value = wkstrTanaNm
                    sprd2.Cells(i, 13).Value = 1
                    Exit For
                End If
            Next
            ' Appending works as in the other passes, filling the former last row after the sheet
            ' grows by one.
            If intInpFlg = 0 Then
                '追加
                sprd2.RowCount = sprd2.RowCount + 1
                sprd2.Cells(sprd2.RowCount - 2, 0).Value = txtDenpyouTukihi.Text
                sprd2.Cells(sprd2.RowCount - 2, 1).Value = wkdecKingaku
                sprd2.Cells(sprd2.RowCount - 2, 3).Value = wkstrKashikari
                sprd2.Cells(sprd2.RowCount - 2, 4).Value = wkstrChouboMeisyou
                sprd2.Cells(sprd2.RowCount - 2, 5).Value = wkstrKanjo
                sprd2.Cells(sprd2.RowCount - 2, 6).Value = wkstrTekiyou
                sprd2.Cells(sprd2.RowCount - 2, 7).Value = wkstrKubunNm
                sprd2.Cells(sprd2.RowCount - 2, 8).Value = "1"
                sprd2.Cells(sprd2.RowCount - 2, 9).Value = ""
                sprd2.Cells(sprd2.RowCount - 2, 10).Value = wkstrMeisaiCode
                sprd2.Cells(sprd2.RowCount - 2, 11).Value = wkstrUriNm
                sprd2.Cells(sprd2.RowCount - 2, 12).Value = wkstrTanaNm
                sprd2.Cells(sprd2.RowCount - 2, 13).Value = 1
            End If
        End If

        '金額が0のデータは振替処理に含めない
        For i As Integer = sprd2.RowCount - 2 To 0 Step -1
            ' The loop runs backwards so that removing a row does not shift rows not yet visited;
            ' the last row is never tested. NCK is given "0" as the fallback. Rows set to 0 during
            ' this run are removed along with older zero rows.
            If CDec(common.NCK(sprd2.Cells(i, 1).Value, "0")) = 0 Then
                sprd2.Rows.Remove(i, 1)
            End If
        Next
        ' The transfer grid becomes the active control when the method returns.
        Me.sprdFurikae.Focus()
        ' The return value is always 0; there is no path that sets another.
        fnSetFurikae = 0

    End Function

End Class

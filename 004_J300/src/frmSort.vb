' Lets the user choose up to four sort keys from five column labels, then sorts every row of the
' active sheet of fMain.sprdFurikae in ascending order by those keys. Each combo's text maps to a
' fixed column index, and the first blank key after the first one ends the key list, with column
' 14 added as the final key. Each OK path sets J300_common.pflgSort and disposes the form; Cancel
' only disposes it.
Imports FarPoint.Win.Spread

Public Class frmSort
    Private Sub frmSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' All four combos share this list, so the string comparisons in cmdOK_Click must match
        ' these texts exactly.
        Dim items() As String = New String() {"借方科目", "貸方科目", "摘要", "相手先", "金額"}
        cmbKey1.Items.AddRange(items)
        cmbKey2.Items.AddRange(items)
        cmbKey3.Items.AddRange(items)
        cmbKey4.Items.AddRange(items)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Five slots hold up to four chosen keys plus the column 14 key; SortRows always receives
        ' the whole array.
        Dim OrderBy(4) As SortInfo

        ' Scrolls the grid back to row 0, column 0 before the rows are reordered.
        fMain.sprdFurikae.ShowRow(0, 0, VerticalPosition.Nearest)

        ' Label to column index: 借方科目 3, 貸方科目 5, 摘要 7, 金額 1, 相手先 9, all ascending.
        If cmbKey1.Text = "借方科目" Then
            OrderBy(0) = New SortInfo(3, True)
        ElseIf cmbKey1.Text = "貸方科目" Then
            OrderBy(0) = New SortInfo(5, True)
        ElseIf cmbKey1.Text = "摘要" Then
            OrderBy(0) = New SortInfo(7, True)
        ElseIf cmbKey1.Text = "金額" Then
            OrderBy(0) = New SortInfo(1, True)
        ElseIf cmbKey1.Text = "相手先" Then
            OrderBy(0) = New SortInfo(9, True)
        Else
            Dispose()
            J300_common.pflgSort = True
            Exit Sub
        End If

        ' A blank second key ends the list here; for example, key1 = 摘要 with key2 blank sorts by
        ' column 7, then column 14.
        If cmbKey2.Text = "" Then
            OrderBy(1) = New SortInfo(14, True)
            fMain.sprdFurikae.ActiveSheet.SortRows( _
                0, _
                fMain.sprdFurikae.ActiveSheet.RowCount, OrderBy _
             )
            J300_common.pflgSort = True
            Dispose()
            Exit Sub

        ElseIf cmbKey2.Text = "借方科目" Then
            OrderBy(1) = New SortInfo(3, True)
        ElseIf cmbKey2.Text = "貸方科目" Then
            OrderBy(1) = New SortInfo(5, True)
        ElseIf cmbKey2.Text = "摘要" Then
            OrderBy(1) = New SortInfo(7, True)
        ElseIf cmbKey2.Text = "金額" Then
            OrderBy(1) = New SortInfo(1, True)
        ElseIf cmbKey2.Text = "相手先" Then
            OrderBy(1) = New SortInfo(9, True)
        End If

        ' Same pattern for the third key; a blank here puts column 14 in slot 2.
        If cmbKey3.Text = "" Then
            OrderBy(2) = New SortInfo(14, True)
            fMain.sprdFurikae.ActiveSheet.SortRows( _
                0, _
                fMain.sprdFurikae.ActiveSheet.RowCount, OrderBy _
             )
            J300_common.pflgSort = True
            Dispose()
            Exit Sub
        ElseIf cmbKey3.Text = "借方科目" Then
            OrderBy(2) = New SortInfo(3, True)
        ElseIf cmbKey3.Text = "貸方科目" Then
            OrderBy(2) = New SortInfo(5, True)
        ElseIf cmbKey3.Text = "摘要" Then
            OrderBy(2) = New SortInfo(7, True)
        ElseIf cmbKey3.Text = "金額" Then
            OrderBy(2) = New SortInfo(1, True)
        ElseIf cmbKey3.Text = "相手先" Then
            OrderBy(2) = New SortInfo(9, True)
        End If

        ' A blank fourth key puts column 14 in slot 3.
        If cmbKey4.Text = "" Then
            OrderBy(3) = New SortInfo(14, True)
            fMain.sprdFurikae.ActiveSheet.SortRows( _
                0, _
                fMain.sprdFurikae.ActiveSheet.RowCount, OrderBy _
             )
            J300_common.pflgSort = True
            Dispose()
            Exit Sub
        ElseIf cmbKey4.Text = "借方科目" Then
            OrderBy(3) = New SortInfo(3, True)
        ElseIf cmbKey4.Text = "貸方科目" Then
            OrderBy(3) = New SortInfo(5, True)
        ElseIf cmbKey4.Text = "摘要" Then
            OrderBy(3) = New SortInfo(7, True)
        ElseIf cmbKey4.Text = "金額" Then
            OrderBy(3) = New SortInfo(1, True)
        ElseIf cmbKey4.Text = "相手先" Then
            OrderBy(3) = New SortInfo(9, True)
        End If

        ' With all four keys filled, column 14 takes the last slot.
        OrderBy(4) = New SortInfo(14, True) '行追加用

        ' Sorts the range from row 0 across RowCount rows, which is the whole sheet.
        fMain.sprdFurikae.ActiveSheet.SortRows( _
            0, _
            fMain.sprdFurikae.ActiveSheet.RowCount, OrderBy _
         )
        J300_common.pflgSort = True
        Dispose()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes the form without sorting and without setting pflgSort.
        Dispose()

    End Sub
End Class

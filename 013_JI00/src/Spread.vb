''' <summary>
''' Moves the highlight on a Spread sheet: clears the old cell's back color, activates the new cell,
''' then paints whichever cell is now active with the given color.
''' </summary>
Module Spread
    Public Sub sbSetActiveCell(ByVal sp As FarPoint.Win.Spread.SheetView, _
                               ByVal oldRow As Integer, ByVal oldColumn As Integer, _
                               ByVal newRow As Integer, ByVal newColumn As Integer, _
                               ByVal colorvalue As System.Drawing.Color)

        sp.Cells(oldRow, oldColumn).ResetBackColor()
        sp.SetActiveCell(newRow, newColumn)
        sp.Cells(sp.ActiveRowIndex, sp.ActiveColumnIndex).BackColor = colorvalue
    End Sub

End Module

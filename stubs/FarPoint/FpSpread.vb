' Stands in for the FarPoint Spread grid control (FpSpread): a UserControl that draws its one
' sheet itself, moves the active cell with keys and mouse, edits a cell in one overlay TextBox
' or ComboBox, raises the grid's events in the order the suite's handlers rely on, and prints to
' a text file in printed/ beside the program (the printer stand-in). Only the members the suite
' calls.

Imports System.ComponentModel
Imports System.IO
Imports FarPoint.Win.Spread.CellType

Namespace FarPoint.Win.Spread

    Public Class FpSpread
        Inherits UserControl
        Implements ISupportInitialize

        Public Event CellClick As EventHandler(Of CellClickEventArgs)
        Public Event CellDoubleClick As EventHandler(Of CellClickEventArgs)
        Public Event LeaveCell As EventHandler(Of LeaveCellEventArgs)
        Public Event Change As EventHandler(Of ChangeEventArgs)
        Public Event EditModeOn As EventHandler
        Public Event EditModeOff As EventHandler
        Public Event ButtonClicked As EventHandler(Of EditorNotifyEventArgs)
        Public Event Advance As EventHandler(Of AdvanceEventArgs)
        ''' <summary>
        ''' Nothing in this stub raises ChildViewCreated, while Spread raises it when it creates a
        ''' child view of a hierarchical sheet.
        ''' </summary>
        Public Event ChildViewCreated As EventHandler(Of ChildViewCreatedEventArgs)

        Public ReadOnly Property Sheets As SheetViewCollection
        Public Property EditModeReplace As Boolean
        Public Property EditModePermanent As Boolean
        ''' <summary>
        ''' Nothing in this stub reads AutoClipboard, so the grid does no copying or pasting of
        ''' cells on its own; in Spread, setting it to true makes the clipboard keys copy and paste
        ''' cells.
        ''' </summary>
        Public Property AutoClipboard As Boolean
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        ''' <summary>
        ''' The stub only stores TabStripRatio and draws no sheet tabs, whereas Spread uses the
        ''' ratio to split the width between the tab strip and the horizontal scroll bar.
        ''' </summary>
        Public Property TabStripRatio As Double
        Public Property SelectionBlockOptions As SelectionBlockOptions
        Public Property FocusRenderer As SolidFocusIndicatorRenderer

        Private ReadOnly mFocusedMap As New InputMap
        Private ReadOnly mAncestorMap As New InputMap
        Private ReadOnly mText As New EditorTextBox
        Private ReadOnly mCombo As New EditorComboBox
        Private ReadOnly mSink As New KeySink
        Private ReadOnly mVScroll As New VScrollBar
        Private ReadOnly mHScroll As New HScrollBar
        Private mEditor As Control              ' the open editor; Nothing when not editing
        Private mEditingControl As Control      ' stays set until EditModeOff has been raised
        Private mEditRow, mEditCol As Integer
        Private mTop, mLeft As Integer          ' first visible row / column shown (ordinals)
        Private mShownRows As New List(Of Integer())   ' {row, y, height}
        Private mShownCols As New List(Of Integer())   ' {column, x, width}
        Private mAvailW, mAvailH As Integer     ' room for cells
        Private mFocusInside As Boolean         ' GotFocus raised and the focus not gone since
        Private mPreview As PrintPreviewDialog

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            mText.Grid = Me
            mText.BorderStyle = BorderStyle.None
            mCombo.Grid = Me
            mCombo.DropDownStyle = ComboBoxStyle.DropDownList
            mVScroll.Dock = DockStyle.Right
            mHScroll.Dock = DockStyle.Bottom
            For Each c As Control In New Control() {mText, mCombo, mVScroll, mHScroll}
                c.Visible = False
                c.TabStop = False
                Controls.Add(c)
            Next
            mSink.Grid = Me
            mSink.SetBounds(-2, -2, 1, 1)
            mSink.TabStop = False
            Controls.Add(mSink)
            AddHandler mVScroll.Scroll, AddressOf ScrollBarMoved
            AddHandler mHScroll.Scroll, AddressOf ScrollBarMoved
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property ActiveSheet As SheetView
            Get
                ' The active sheet is always the first sheet here, and it cannot be set; in
                ' Spread, ActiveSheet follows ActiveSheetIndex.
                Return Sheets(0)
            End Get
        End Property

        Private ReadOnly Property Sheet As SheetView
            Get
                Return Sheets(0)
            End Get
        End Property

        Public ReadOnly Property EditingControl As Control
            Get
                Return mEditingControl
            End Get
        End Property

        Public Function GetInputMap(ByVal mode As InputMapMode) As InputMap
            Return If(mode = InputMapMode.WhenFocused, mFocusedMap, mAncestorMap)
        End Function

        ' ---------------------------------------------------------------- layout

        Private ReadOnly Property HeaderH As Integer
            Get
                Return If(Sheet.ColumnHeaderVisible, CInt(Sheet.HeaderHeight), 0)
            End Get
        End Property

        Private ReadOnly Property RowHeaderW As Integer
            Get
                Return If(Sheet.RowHeaderVisible, CInt(Sheet.RowHeaderWidth), 0)
            End Get
        End Property

        Private Function VisibleRows() As List(Of Integer)
            Dim l As New List(Of Integer)
            For r As Integer = 0 To Sheet.RowCount - 1
                If Sheet.RowList(r).Visible Then l.Add(r)
            Next
            Return l
        End Function

        Private Function VisibleCols() As List(Of Integer)
            Dim l As New List(Of Integer)
            For c As Integer = 0 To Sheet.ColumnCount - 1
                If Sheet.ColList(c).Visible AndAlso Sheet.ColList(c).Width > 0 Then l.Add(c)
            Next
            Return l
        End Function

        Private Shared Function Shown(ByVal policy As ScrollBarPolicy, ByVal needed As Boolean) As Boolean
            Return policy = ScrollBarPolicy.Always OrElse (policy = ScrollBarPolicy.AsNeeded AndAlso needed)
        End Function

        ' Where the scroll bars, rows and columns go; keeps the first shown row/column in range.
        Private Sub Arrange()
            Dim sh As SheetView = Sheet
            Dim rows As List(Of Integer) = VisibleRows(), cols As List(Of Integer) = VisibleCols()
            Dim heights As Integer() = rows.Select(Function(r) sh.RowHeight(r)).ToArray()
            Dim widths As Integer() = cols.Select(Function(c) CInt(sh.ColList(c).Width)).ToArray()
            Dim roomW As Integer = ClientSize.Width - RowHeaderW, roomH As Integer = ClientSize.Height - HeaderH
            Dim showV As Boolean = Shown(VerticalScrollBarPolicy, heights.Sum() > roomH)
            Dim showH As Boolean = Shown(HorizontalScrollBarPolicy, widths.Sum() > roomW - If(showV, mVScroll.Width, 0))
            If Not showV Then showV = Shown(VerticalScrollBarPolicy, heights.Sum() > roomH - If(showH, mHScroll.Height, 0))
            If mVScroll.Visible <> showV Then mVScroll.Visible = showV
            If mHScroll.Visible <> showH Then mHScroll.Visible = showH
            mAvailW = roomW - If(showV, mVScroll.Width, 0)
            mAvailH = roomH - If(showH, mHScroll.Height, 0)
            mTop = Math.Max(0, Math.Min(mTop, LastStart(heights, mAvailH)))
            mLeft = Math.Max(0, Math.Min(mLeft, LastStart(widths, mAvailW)))
            SetBar(mVScroll, rows.Count, mTop, LastStart(heights, mAvailH))
            SetBar(mHScroll, cols.Count, mLeft, LastStart(widths, mAvailW))
            mShownRows.Clear()
            Dim y As Integer = HeaderH
            For k As Integer = mTop To rows.Count - 1
                If y >= HeaderH + mAvailH Then Exit For
                mShownRows.Add(New Integer() {rows(k), y, heights(k)})
                y += heights(k)
            Next
            mShownCols.Clear()
            Dim x As Integer = RowHeaderW
            For k As Integer = mLeft To cols.Count - 1
                If x >= RowHeaderW + mAvailW Then Exit For
                mShownCols.Add(New Integer() {cols(k), x, widths(k)})
                x += widths(k)
            Next
            PlaceEditor()
        End Sub

        ' The first index from which the rest of the sizes fit into room.
        Private Shared Function LastStart(ByVal sizes As Integer(), ByVal room As Integer) As Integer
            Dim k As Integer = sizes.Length, used As Integer = 0
            While k > 0 AndAlso used + sizes(k - 1) <= room
                used += sizes(k - 1)
                k -= 1
            End While
            Return Math.Min(k, Math.Max(sizes.Length - 1, 0))
        End Function

        Private Shared Sub SetBar(ByVal bar As ScrollBar, ByVal count As Integer, ByVal value As Integer, ByVal maxStart As Integer)
            Dim large As Integer = Math.Max(1, count - maxStart)
            If bar.Maximum <> Math.Max(count - 1, 0) Then bar.Maximum = Math.Max(count - 1, 0)
            If bar.LargeChange <> large Then bar.LargeChange = large
            If bar.Value <> value Then bar.Value = value
        End Sub

        Private Sub ScrollBarMoved(ByVal sender As Object, ByVal e As ScrollEventArgs)
            mTop = mVScroll.Value
            mLeft = mHScroll.Value
            Arrange()
            Invalidate()
            If mVScroll.Focused OrElse mHScroll.Focused Then FocusInside()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            mTop -= Math.Sign(e.Delta) * 3
            Arrange()
            Invalidate()
        End Sub

        Private Function CellRect(ByVal row As Integer, ByVal column As Integer) As Rectangle
            Dim r As Integer() = mShownRows.Find(Function(a) a(0) = row)
            Dim c As Integer() = mShownCols.Find(Function(a) a(0) = column)
            If r Is Nothing OrElse c Is Nothing Then Return Rectangle.Empty
            Return New Rectangle(c(1), r(1), c(2), r(2))
        End Function

        ' 0 nothing, 1 a cell, 2 the column header, 3 the row header.
        Private Function HitTest(ByVal p As Point, ByRef row As Integer, ByRef column As Integer) As Integer
            Dim r As Integer() = mShownRows.Find(Function(a) p.Y >= a(1) AndAlso p.Y < a(1) + a(2))
            Dim c As Integer() = mShownCols.Find(Function(a) p.X >= a(1) AndAlso p.X < a(1) + a(2))
            row = If(r Is Nothing, -1, r(0))
            column = If(c Is Nothing, -1, c(0))
            If p.Y < HeaderH Then
                row = -1
                Return If(column >= 0 AndAlso p.X >= RowHeaderW, 2, 0)
            End If
            If p.X < RowHeaderW Then
                column = -1
                Return If(row >= 0, 3, 0)
            End If
            Return If(row >= 0 AndAlso column >= 0, 1, 0)
        End Function

        ' Scrolls so that the cell is wholly in view.
        Private Sub ScrollIntoView(ByVal row As Integer, ByVal column As Integer)
            Arrange()
            Dim rows As List(Of Integer) = VisibleRows(), k As Integer = rows.IndexOf(row)
            If k >= 0 Then
                If k < mTop Then mTop = k
                While mTop < k AndAlso rows.GetRange(mTop, k - mTop + 1).Sum(Function(r) Sheet.RowHeight(r)) > mAvailH
                    mTop += 1
                End While
            End If
            Dim cols As List(Of Integer) = VisibleCols(), j As Integer = cols.IndexOf(column)
            If j >= 0 Then
                If j < mLeft Then mLeft = j
                While mLeft < j AndAlso cols.GetRange(mLeft, j - mLeft + 1).Sum(Function(c) CInt(Sheet.ColList(c).Width)) > mAvailW
                    mLeft += 1
                End While
            End If
            Arrange()
            Invalidate()
        End Sub

        ' Scrolls row into view at the top, centre or bottom; the active cell stays.
        Public Sub ShowRow(ByVal rowViewportIndex As Integer, ByVal row As Integer, ByVal position As VerticalPosition)
            Arrange()
            Dim rows As List(Of Integer) = VisibleRows(), k As Integer = rows.IndexOf(row)
            If k < 0 Then Return
            If position = VerticalPosition.Nearest Then
                ScrollIntoView(row, -1)
                Return
            End If
            Dim room As Integer = If(position = VerticalPosition.Top, 0, If(position = VerticalPosition.Center, mAvailH \ 2, mAvailH))
            mTop = k
            While mTop > 0 AndAlso rows.GetRange(mTop - 1, k - mTop + 2).Sum(Function(r) Sheet.RowHeight(r)) <= room
                mTop -= 1
            End While
            Arrange()
            Invalidate()
        End Sub

        ' ---------------------------------------------------------------- drawing

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Arrange()
            Dim g As Graphics = e.Graphics, sh As SheetView = Sheet
            g.FillRectangle(SystemBrushes.ControlDark, ClientRectangle)
            Using fmt As New StringFormat(StringFormatFlags.NoWrap)
                fmt.LineAlignment = StringAlignment.Center
                fmt.Alignment = StringAlignment.Center
                If HeaderH > 0 Then
                    g.FillRectangle(SystemBrushes.Control, 0, 0, RowHeaderW, HeaderH)
                    ControlPaint.DrawBorder3D(g, 0, 0, RowHeaderW, HeaderH, Border3DStyle.Etched)
                    For Each c As Integer() In mShownCols
                        Dim cd As ColData = sh.ColList(c(0))
                        DrawHeader(g, New Rectangle(c(1), 0, c(2), HeaderH), cd.Label, SystemColors.Control, cd.HeaderForeColor, fmt)
                    Next
                End If
                For Each r As Integer() In mShownRows
                    Dim rd As RowData = sh.RowList(r(0))
                    If RowHeaderW > 0 Then
                        fmt.Alignment = Align(sh.RowHeaderAlignment)
                        DrawHeader(g, New Rectangle(0, r(1), RowHeaderW, r(2)), rd.Label,
                                   If(sh.RowHeaderBackColor.IsEmpty, SystemColors.Control, sh.RowHeaderBackColor),
                                   If(rd.HeaderForeColor.IsEmpty, sh.RowHeaderForeColor, rd.HeaderForeColor), fmt)
                    End If
                    For Each c As Integer() In mShownCols
                        DrawCell(g, r(0), c(0), New Rectangle(c(1), r(1), c(2), r(2)), fmt)
                    Next
                Next
            End Using
            Dim active As Rectangle = CellRect(sh.ActiveR, sh.ActiveC)
            If Not active.IsEmpty Then
                Using pen As New Pen(If(FocusRenderer Is Nothing, Color.Black, FocusRenderer.Color), If(FocusRenderer Is Nothing, 2, FocusRenderer.Thickness))
                    g.DrawRectangle(pen, active.X + 1, active.Y + 1, active.Width - 2, active.Height - 2)
                End Using
            End If
        End Sub

        Private Shared Function Align(ByVal a As CellHorizontalAlignment) As StringAlignment
            Return If(a = CellHorizontalAlignment.Left, StringAlignment.Near, If(a = CellHorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Center))
        End Function

        Private Sub DrawHeader(ByVal g As Graphics, ByVal rect As Rectangle, ByVal text As String, ByVal back As Color, ByVal fore As Color, ByVal fmt As StringFormat)
            Using b As New SolidBrush(back), f As New SolidBrush(If(fore.IsEmpty, SystemColors.ControlText, fore))
                g.FillRectangle(b, rect)
                g.DrawString(text, Font, f, rect, fmt)
            End Using
            g.DrawRectangle(SystemPens.ControlDark, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal row As Integer, ByVal column As Integer, ByVal rect As Rectangle, ByVal fmt As StringFormat)
            Dim sh As SheetView = Sheet
            Dim cd As CellData = sh.Data(row, column, False), col As ColData = sh.ColList(column)
            Dim ct As BaseCellType = sh.CellTypeOf(row, column)
            Dim back As Color = If(col.BackColor.IsEmpty, Color.White, col.BackColor)
            If sh.IsLocked(row, column) AndAlso Not sh.LockBackColor.IsEmpty Then back = sh.LockBackColor
            If cd IsNot Nothing AndAlso Not cd.BackColor.IsEmpty Then back = cd.BackColor
            If sh.IsSelected(row, column) Then back = If(sh.SelectionBackColor.IsEmpty, Color.LightSteelBlue, sh.SelectionBackColor)
            Dim fore As Color = Color.Black
            For Each c As Color In New Color() {col.ForeColor, sh.RowList(row).ForeColor, If(cd Is Nothing, Color.Empty, cd.ForeColor)}
                If Not c.IsEmpty Then fore = c
            Next
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using
            Dim text As String = If(mEditor IsNot Nothing AndAlso row = mEditRow AndAlso column = mEditCol, "", sh.DisplayText(row, column))
            If TypeOf ct Is ButtonCellType Then
                ControlPaint.DrawButton(g, Rectangle.Inflate(rect, -2, -2), ButtonState.Normal)
                text = DirectCast(ct, ButtonCellType).Text
                fmt.Alignment = StringAlignment.Center
            Else
                fmt.Alignment = Align(If(col.HorizontalAlignment, If(TypeOf ct Is NumberCellType, CellHorizontalAlignment.Right, CellHorizontalAlignment.Left)))
            End If
            Using f As New SolidBrush(fore)
                g.DrawString(text, If(col.Font, Font), f, Rectangle.Inflate(rect, -2, 0), fmt)
            End Using
            g.DrawLine(Pens.LightGray, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
            g.DrawLine(Pens.LightGray, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
        End Sub

        ' ---------------------------------------------------------------- moving

        Private ReadOnly Property EnterMovesAcross As Boolean
            Get
                ' Enter moves across to the next column, wrapping to the next row, as soon as
                ' either map holds any entry for Enter, whatever action that entry names; Spread
                ' instead runs the action that the input map assigns to Enter.
                Return mFocusedMap.Actions.ContainsKey(Keys.Enter) OrElse mAncestorMap.Actions.ContainsKey(Keys.Enter)
            End Get
        End Property

        ' A move by the user: the edit ends (EditModeOff, Change), LeaveCell is raised while the old
        ' cell is still active, and unless it is cancelled the new cell becomes active.
        Private Function UserMoveTo(ByVal row As Integer, ByVal column As Integer) As Boolean
            CommitEdit()
            Dim sh As SheetView = Sheet
            If Not sh.InRange(row, column) Then Return False
            If row <> sh.ActiveR OrElse column <> sh.ActiveC Then
                Dim e As New LeaveCellEventArgs(sh.ActiveR, sh.ActiveC, row, column)
                Dim hadFocus As Boolean = ContainsFocus
                RaiseEvent LeaveCell(Me, e)
                If IsDisposed Then Return False
                RefocusAfterDialog(hadFocus)
                If e.Cancel Then
                    Invalidate()
                    Return False
                End If
                sh.ActiveR = row
                sh.ActiveC = column
                sh.ClampActive()
            End If
            If sh.OperationMode <> OperationMode.Normal Then
                sh.ClearSelection()
                sh.AddSelection(sh.ActiveR, 0, 1, sh.ColumnCount)
            End If
            ScrollIntoView(sh.ActiveR, sh.ActiveC)
            If EditModePermanent Then StartEdit(Nothing)
            Return True
        End Function

        ' Enter (when mapped) and Tab: the next column that is a tab stop, wrapping to the next
        ' row; past the last cell the Advance event is raised instead.
        Private Sub MoveToNextColumnWrap(ByVal forward As Boolean)
            CommitEdit()
            Dim sh As SheetView = Sheet
            If sh.RowCount = 0 OrElse sh.ColumnCount = 0 Then Return
            Dim r As Integer = sh.ActiveR, c As Integer = sh.ActiveC
            Do
                c += If(forward, 1, -1)
                If c >= sh.ColumnCount Then
                    c = 0
                    r += 1
                ElseIf c < 0 Then
                    c = sh.ColumnCount - 1
                    r -= 1
                End If
                If r < 0 OrElse r >= sh.RowCount Then
                    Dim e As New AdvanceEventArgs
                    RaiseEvent Advance(Me, e)
                    If Not e.Cancel AndAlso Not IsDisposed AndAlso FindForm() IsNot Nothing Then
                        FindForm().SelectNextControl(Me, forward, True, True, True)
                    End If
                    Return
                End If
            Loop Until sh.RowList(r).Visible AndAlso sh.ColList(c).Visible AndAlso sh.ColList(c).TabStop
            UserMoveTo(r, c)
        End Sub

        Private Sub MoveRows(ByVal delta As Integer)
            CommitEdit()
            Dim rows As List(Of Integer) = VisibleRows()
            If rows.Count = 0 Then Return
            Dim k As Integer = rows.IndexOf(Sheet.ActiveR)
            UserMoveTo(rows(Math.Max(0, Math.Min(rows.Count - 1, k + delta))), Sheet.ActiveC)
        End Sub

        Private Sub MoveCols(ByVal delta As Integer)
            Dim cols As List(Of Integer) = VisibleCols()
            If cols.Count = 0 Then Return
            Dim k As Integer = cols.IndexOf(Sheet.ActiveC)
            UserMoveTo(Sheet.ActiveR, cols(Math.Max(0, Math.Min(cols.Count - 1, k + delta))))
        End Sub

        Friend Shared Function IsGridKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Tab, Keys.Escape, Keys.Up, Keys.Down
                    Return True
            End Select
            Return False
        End Function

        ' The grid's own key moves; False when the key is not one of them.
        Private Function Navigate(ByVal keyData As Keys, ByVal editing As Boolean) As Boolean
            Select Case keyData
                Case Keys.Enter
                    If EnterMovesAcross Then MoveToNextColumnWrap(True) Else MoveRows(1)
                Case Keys.Tab
                    MoveToNextColumnWrap(True)
                Case Keys.Shift Or Keys.Tab
                    MoveToNextColumnWrap(False)
                Case Keys.Down
                    MoveRows(1)
                Case Keys.Up
                    MoveRows(-1)
                Case Keys.PageDown
                    MoveRows(Math.Max(1, mShownRows.Count - 1))
                Case Keys.PageUp
                    MoveRows(-Math.Max(1, mShownRows.Count - 1))
                Case Keys.Right
                    If editing Then Return False
                    MoveCols(1)
                Case Keys.Left
                    If editing Then Return False
                    MoveCols(-1)
                Case Keys.Escape
                    If Not editing Then Return False
                    EndEdit(False)
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Friend Shared Function IsSheetKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown
                    Return True
            End Select
            Return IsGridKey(keyData)
        End Function

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return IsSheetKey(keyData) OrElse MyBase.IsInputKey(keyData)
        End Function

        ' Keys reach the grid's own KeyDown/KeyPress only when no editor is open.
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse IsDisposed OrElse mEditor IsNot Nothing Then Return
            If e.KeyData = Keys.F2 Then
                StartEdit(Nothing)
            ElseIf Not Navigate(e.KeyData, False) Then
                Return
            End If
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        ' A typed character starts an edit that replaces the cell's text with it.
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse IsDisposed OrElse mEditor IsNot Nothing OrElse Char.IsControl(e.KeyChar) Then Return
            e.Handled = True
            StartEdit(e.KeyChar.ToString())
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Arrange()
            If mEditor Is Nothing AndAlso Not ContainsFocus Then Focus()
            Dim sh As SheetView = Sheet, row As Integer, column As Integer
            Dim hit As Integer = HitTest(e.Location, row, column)
            If hit = 0 Then Return
            If e.Clicks >= 2 AndAlso hit = 1 Then
                RaiseEvent CellDoubleClick(Me, New CellClickEventArgs(e.Button, row, column, False, False))
                If Not IsDisposed AndAlso e.Button = MouseButtons.Left AndAlso row = sh.ActiveR AndAlso column = sh.ActiveC Then StartEdit(Nothing)
                Return
            End If
            Dim args As New CellClickEventArgs(e.Button, row, column, hit = 2, hit = 3)
            Dim hadFocus As Boolean = ContainsFocus
            RaiseEvent CellClick(Me, args)
            If IsDisposed Then Return
            RefocusAfterDialog(hadFocus)
            If args.Cancel OrElse hit <> 1 Then Return
            If UserMoveTo(row, column) AndAlso e.Button = MouseButtons.Left AndAlso TypeOf sh.CellTypeOf(row, column) Is ButtonCellType Then
                RaiseEvent ButtonClicked(Me, New EditorNotifyEventArgs(row, column))
            End If
        End Sub

        ' ---------------------------------------------------------------- focus

        ' A modal dialog or message box that an event handler showed leaves the form with no focus
        ' when it closes (no window manager gives it back): the focus comes back into the grid.
        Private Sub RefocusAfterDialog(ByVal hadFocus As Boolean)
            If hadFocus AndAlso FindForm() IsNot Nothing AndAlso Not FindForm().ContainsFocus Then FocusInside()
        End Sub

        ' The focus stays on a child: the open editor, else a key sink (Mono gives a container's
        ' focus back to its last active child, so the grid itself cannot keep it).
        Private Sub FocusInside()
            If mEditor IsNot Nothing Then mEditor.Focus() Else mSink.Focus()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            ChildGotFocus()
            FocusInside()
        End Sub

        ' GotFocus is raised once when the focus comes into the grid or its children from outside.
        Friend Sub ChildGotFocus()
            If mFocusInside Then Return
            mFocusInside = True
            MyBase.OnGotFocus(EventArgs.Empty)
            If EditModePermanent AndAlso mEditor Is Nothing Then BeginInvoke(New MethodInvoker(Sub() If Not IsDisposed Then StartEdit(Nothing)))
        End Sub

        Friend Sub ChildLostFocus()
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(Sub() mFocusInside = Not IsDisposed AndAlso ContainsFocus))
        End Sub

        Friend Sub SinkKeyDown(ByVal e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        Friend Sub SinkKeyPress(ByVal e As KeyPressEventArgs)
            OnKeyPress(e)
        End Sub

        ' Focus going to another control ends the edit.
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            If mEditor IsNot Nothing Then EndEdit(True, False)
            MyBase.OnLeave(e)
        End Sub

        ' ---------------------------------------------------------------- editing

        Private Function EditText(ByVal row As Integer, ByVal column As Integer) As String
            Dim v As Object = Sheet.GetValue(row, column)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If TypeOf Sheet.CellTypeOf(row, column) Is NumberCellType AndAlso IsNumeric(v) Then Return CDec(v).ToString()
            Return CStr(v)
        End Function

        ' Opens the editor on the active cell (Normal mode, unlocked cells only).
        Private Sub StartEdit(ByVal initial As String)
            Dim sh As SheetView = Sheet, row As Integer = sh.ActiveR, column As Integer = sh.ActiveC
            If mEditor IsNot Nothing OrElse Not sh.InRange(row, column) OrElse sh.OperationMode <> OperationMode.Normal OrElse sh.IsLocked(row, column) Then Return
            Dim ct As BaseCellType = sh.CellTypeOf(row, column)
            If TypeOf ct Is ButtonCellType Then Return
            If initial IsNot Nothing AndAlso ct IsNot Nothing AndAlso Not ct.Accepts(initial(0)) Then Return
            mEditRow = row
            mEditCol = column
            If TypeOf ct Is ComboBoxCellType Then
                Dim cb As ComboBoxCellType = DirectCast(ct, ComboBoxCellType)
                mCombo.Items.Clear()
                If cb.Items IsNot Nothing Then mCombo.Items.AddRange(cb.Items)
                mEditor = mCombo
                ShowValue()
                If initial IsNot Nothing Then
                    For i As Integer = 0 To mCombo.Items.Count - 1
                        If CStr(mCombo.Items(i)).StartsWith(initial) Then
                            mCombo.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            Else
                mText.MaxLength = If(TypeOf ct Is TextCellType, DirectCast(ct, TextCellType).MaxLength, 32767)
                mEditor = mText
                ShowValue()
                If initial IsNot Nothing Then
                    mText.Text = initial
                    mText.SelectionStart = mText.Text.Length
                End If
            End If
            mEditingControl = mEditor
            mEditor.Font = If(sh.ColList(column).Font, Font)
            ScrollIntoView(row, column)
            mEditor.Visible = True
            FocusInside()
            RaiseEvent EditModeOn(Me, EventArgs.Empty)
        End Sub

        ' Puts the cell's value into the open editor.
        Private Sub ShowValue()
            If mEditor Is mCombo Then
                Dim i As Integer = DirectCast(Sheet.CellTypeOf(mEditRow, mEditCol), ComboBoxCellType).IndexOf(Sheet.GetValue(mEditRow, mEditCol))
                mCombo.SelectedIndex = If(i < mCombo.Items.Count, i, -1)
            Else
                mText.Text = EditText(mEditRow, mEditCol)
                mText.SelectionStart = mText.Text.Length
            End If
        End Sub

        ' A value written from code into the cell being edited shows in the editor.
        Friend Sub ValueWritten(ByVal row As Integer, ByVal column As Integer)
            If mEditor IsNot Nothing AndAlso row = mEditRow AndAlso column = mEditCol Then ShowValue()
        End Sub

        Private Sub PlaceEditor()
            If mEditor Is Nothing Then Return
            Dim rect As Rectangle = CellRect(mEditRow, mEditCol)
            If rect.IsEmpty Then rect = New Rectangle(-1000, -1000, 50, 20)
            mEditor.SetBounds(rect.X + 2, rect.Y + Math.Max(1, (rect.Height - mEditor.Height) \ 2), rect.Width - 4, rect.Height - 4)
        End Sub

        ' Ends an open edit: the value is stored, EditModeOff and then (if it changed) Change are raised.
        Friend Sub CommitEdit()
            EndEdit(True)
        End Sub

        Private Sub EndEdit(ByVal keep As Boolean, Optional ByVal refocus As Boolean = True)
            If mEditor Is Nothing Then Return
            Dim sh As SheetView = Sheet, row As Integer = mEditRow, column As Integer = mEditCol
            Dim ct As BaseCellType = sh.CellTypeOf(row, column)
            Dim old As Object = sh.GetValue(row, column), value As Object = old
            If mEditor Is mCombo Then
                If mCombo.SelectedIndex >= 0 Then value = DirectCast(ct, ComboBoxCellType).ValueAt(mCombo.SelectedIndex)
            ElseIf TypeOf ct Is NumberCellType Then
                value = DirectCast(ct, NumberCellType).Parse(mText.Text)
            Else
                value = mText.Text
            End If
            Dim editor As Control = mEditor, hadFocus As Boolean = editor.ContainsFocus
            mEditor = Nothing
            If refocus AndAlso hadFocus Then FocusInside()
            editor.Visible = False
            Dim changed As Boolean = keep AndAlso AsText(old) <> AsText(value)
            If changed Then sh.SetValue(row, column, value)
            Invalidate()
            RaiseEvent EditModeOff(Me, EventArgs.Empty)
            mEditingControl = Nothing
            If changed Then RaiseEvent Change(Me, New ChangeEventArgs(row, column))
        End Sub

        Private Shared Function AsText(ByVal v As Object) As String
            Return If(v Is Nothing OrElse IsDBNull(v), "", CStr(v))
        End Function

        ' Keys in the editor, after its own KeyDown handlers.
        Friend Sub EditorKeyDown(ByVal e As KeyEventArgs)
            If mEditor Is Nothing Then Return
            If mEditor Is mCombo AndAlso (e.KeyData = Keys.Up OrElse e.KeyData = Keys.Down) Then Return
            If Navigate(e.KeyData, True) Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        ' Characters in the editor, after its own KeyPress handlers: the cell type's character set.
        Friend Sub EditorKeyPress(ByVal e As KeyPressEventArgs)
            If mEditor Is Nothing Then Return
            If Char.IsControl(e.KeyChar) Then
                e.Handled = e.KeyChar <> ControlChars.Back
            Else
                Dim ct As BaseCellType = Sheet.CellTypeOf(mEditRow, mEditCol)
                e.Handled = ct IsNot Nothing AndAlso Not ct.Accepts(e.KeyChar)
            End If
        End Sub

        ' ---------------------------------------------------------------- printing

        Public Sub SetPrintPreview(ByVal dialog As PrintPreviewDialog)
            ' The stub only keeps the dialog, and PrintSheet never shows it; in Spread it is the
            ' dialog used when a print asks for a preview.
            mPreview = dialog
        End Sub

        ' The printer stand-in: the sheet's header, then columns ColStart..ColEnd of every visible
        ' row (tab-separated, under their labels) go to printed/<grid>_<sheet>_<time>.txt.
        Public Sub PrintSheet(ByVal sheet As SheetView)
            ' This always writes one text file, with no pages, no printer and no preview; Spread
            ' prints the sheet through the printing system page by page.
            Dim pi As PrintInfo = sheet.PrintInfo
            Dim last As Integer = If(pi.ColEnd < 0, sheet.ColumnCount - 1, Math.Min(pi.ColEnd, sheet.ColumnCount - 1))
            Dim cols As New List(Of Integer)
            For c As Integer = Math.Max(0, pi.ColStart) To last
                If sheet.ColList(c).Visible Then cols.Add(c)
            Next
            Dim withLabels As Boolean = pi.ShowRowHeaders AndAlso sheet.RowHeaderVisible
            Dim page As New System.Text.StringBuilder(HeaderText(pi.Header))
            Dim fields As New List(Of String)
            If withLabels Then fields.Add("")
            fields.AddRange(cols.Select(Function(c) sheet.ColList(c).Label))
            page.AppendLine(String.Join(vbTab, fields))
            For r As Integer = 0 To sheet.RowCount - 1
                If Not sheet.RowList(r).Visible Then Continue For
                fields.Clear()
                If withLabels Then fields.Add(sheet.RowList(r).Label)
                Dim row As Integer = r
                fields.AddRange(cols.Select(Function(c) sheet.DisplayText(row, c)))
                page.AppendLine(String.Join(vbTab, fields))
            Next
            Dim folder As String = Path.Combine(Application.StartupPath, "printed")
            Directory.CreateDirectory(folder)
            File.WriteAllText(Path.Combine(folder, Name & "_" & sheet.SheetName & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".txt"),
                              page.ToString(), System.Text.Encoding.UTF8)
        End Sub

        ' The header codes as plain text: /n a new line, /p and /pc page 1 of 1, // a slash;
        ' alignment (/l /c /r) and fonts (/fz"n" /fn"name") are dropped.
        Private Shared Function HeaderText(ByVal header As String) As String
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer = 0
            While i < header.Length
                Dim rest As String = header.Substring(i)
                If Not rest.StartsWith("/") OrElse rest.Length = 1 Then
                    sb.Append(rest(0))
                    i += 1
                ElseIf rest.StartsWith("//") Then
                    sb.Append("/")
                    i += 2
                ElseIf rest.StartsWith("/pc") Then
                    ' Both /pc and /p give 1 here because the whole sheet goes into one file,
                    ' whereas Spread puts in the page count and the current page number.
                    sb.Append("1")
                    i += 3
                ElseIf rest.StartsWith("/p") Then
                    sb.Append("1")
                    i += 2
                ElseIf rest.StartsWith("/n") Then
                    sb.AppendLine()
                    i += 2
                ElseIf rest.StartsWith("/fz""") OrElse rest.StartsWith("/fn""") Then
                    Dim q As Integer = header.IndexOf(""""c, i + 4)
                    i = If(q < 0, header.Length, q + 1)
                ElseIf "lcr".Contains(rest(1)) Then
                    i += 2
                Else
                    sb.Append("/")
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

    End Class

    ' The overlay editors: their own KeyDown/KeyPress handlers run first, then the grid's keys.
    Friend Class EditorTextBox
        Inherits TextBox
        Friend Grid As FpSpread

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return FpSpread.IsGridKey(keyData) OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not e.Handled Then Grid.EditorKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled Then Grid.EditorKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Grid.ChildGotFocus()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Grid.ChildLostFocus()
        End Sub
    End Class

    ' Takes the grid's keys while no editor is open.
    Friend Class KeySink
        Inherits Control
        Friend Grid As FpSpread

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return FpSpread.IsSheetKey(keyData) OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Grid.SinkKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            Grid.SinkKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Grid.ChildGotFocus()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Grid.ChildLostFocus()
        End Sub
    End Class

    Friend Class EditorComboBox
        Inherits ComboBox
        Friend Grid As FpSpread

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return FpSpread.IsGridKey(keyData) OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not e.Handled Then Grid.EditorKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled Then Grid.EditorKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Grid.ChildGotFocus()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Grid.ChildLostFocus()
        End Sub
    End Class

End Namespace

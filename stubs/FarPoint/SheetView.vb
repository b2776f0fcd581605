' Stands in for the FarPoint Spread grid control: the sheet (cells, rows, columns, headers,
' selection, sorting), only the members the suite calls. Cell, Column and Row objects are views
' on the sheet's data; no index, even out of range, throws.

Imports FarPoint.Win.Spread.CellType

Namespace FarPoint.Win.Spread

    Friend Class CellData
        Public Value As Object
        Public Locked As Boolean?
        Public ForeColor As Color = Color.Empty
        Public BackColor As Color = Color.Empty
        Public CellType As BaseCellType
    End Class

    Friend Class RowData
        Public ReadOnly Cells As New Dictionary(Of Integer, CellData)
        Public Label As String = ""
        Public HeaderForeColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public Visible As Boolean = True
        Public Height As Single = -1
    End Class

    Friend Class ColData
        Public Label As String = ""
        Public HeaderForeColor As Color = Color.Empty
        Public Width As Single = 60
        Public Locked As Boolean
        Public TabStop As Boolean = True
        Public Visible As Boolean = True
        Public CellType As BaseCellType
        Public HorizontalAlignment As CellHorizontalAlignment?
        Public Font As Font
        Public ForeColor As Color = Color.Empty
        Public BackColor As Color = Color.Empty
    End Class

    Public Class SheetView
        Implements System.ComponentModel.ISupportInitialize

        Friend Owner As FpSpread
        Friend RowList As New List(Of RowData)
        Friend ColList As New List(Of ColData)
        Friend ActiveR As Integer
        Friend ActiveC As Integer
        Friend Selections As New List(Of Rectangle)
        Friend DefaultRowHeight As Single = 20
        Friend HeaderHeight As Single = 20
        Friend ColumnHeaderVisible As Boolean = True
        Friend RowHeaderVisible As Boolean = True
        Friend RowHeaderWidth As Single = 35
        Friend RowHeaderBackColor As Color = Color.Empty
        Friend RowHeaderForeColor As Color = Color.Empty
        Friend RowHeaderAlignment As CellHorizontalAlignment = CellHorizontalAlignment.Center

        Public Property PrintInfo As New PrintInfo
        Public ReadOnly Property RowFilter As New RowFilter
        Public ReadOnly Property Models As New SheetModels
        Public Property OperationMode As OperationMode
        Public Property SelectionPolicy As Model.SelectionPolicy
        Public Property SelectionUnit As Model.SelectionUnit
        Public Property SelectionBackColor As Color = Color.Empty
        Public Property SelectionForeColor As Color = Color.Empty
        Public Property SheetName As String = "Sheet1"
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public Property AllowNoteEdit As Boolean

        Private mLockBackColor As Color = Color.Empty

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Friend Sub Repaint()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Public Sub Reset()
            RowList.Clear()
            ColList.Clear()
            Selections.Clear()
            ActiveR = 0
            ActiveC = 0
            Repaint()
        End Sub

        Public ReadOnly Property Cells As Cells
            Get
                Return New Cells(Me, 0)
            End Get
        End Property

        Public ReadOnly Property Columns As Columns
            Get
                Return New Columns(Me, 0)
            End Get
        End Property

        Public ReadOnly Property Rows As Rows
            Get
                Return New Rows(Me, 0)
            End Get
        End Property

        Public ReadOnly Property ColumnHeader As ColumnHeader
            Get
                Return New ColumnHeader(Me)
            End Get
        End Property

        Public ReadOnly Property RowHeader As RowHeader
            Get
                Return New RowHeader(Me)
            End Get
        End Property

        Public Property LockBackColor As Color
            Get
                Return mLockBackColor
            End Get
            Set(ByVal value As Color)
                mLockBackColor = value
                Repaint()
            End Set
        End Property

        Public Property RowCount As Integer
            Get
                Return RowList.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If value < RowList.Count Then
                    RowList.RemoveRange(value, RowList.Count - value)
                Else
                    While RowList.Count < value
                        RowList.Add(New RowData)
                    End While
                End If
                ClampActive()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return ColList.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If value < ColList.Count Then
                    ColList.RemoveRange(value, ColList.Count - value)
                    For Each rd As RowData In RowList
                        For Each c As Integer In rd.Cells.Keys.Where(Function(k) k >= value).ToList()
                            rd.Cells.Remove(c)
                        Next
                    Next
                Else
                    While ColList.Count < value
                        ColList.Add(New ColData)
                    End While
                End If
                ClampActive()
            End Set
        End Property

        ' Keeps the active cell on the sheet (or at -1 when it has no rows or columns).
        Friend Sub ClampActive()
            ActiveR = Math.Max(Math.Min(ActiveR, RowCount - 1), If(RowCount > 0, 0, -1))
            ActiveC = Math.Max(Math.Min(ActiveC, ColumnCount - 1), If(ColumnCount > 0, 0, -1))
            Repaint()
        End Sub

        ' Setting the active cell from code raises no LeaveCell; an open edit is ended first.
        Public Sub SetActiveCell(ByVal row As Integer, ByVal column As Integer)
            If Owner IsNot Nothing Then Owner.CommitEdit()
            ActiveR = row
            ActiveC = column
            ClampActive()
        End Sub

        Public Property ActiveRowIndex As Integer
            Get
                Return ActiveR
            End Get
            Set(ByVal value As Integer)
                SetActiveCell(value, ActiveC)
            End Set
        End Property

        Public ReadOnly Property ActiveColumnIndex As Integer
            Get
                Return ActiveC
            End Get
        End Property

        Public ReadOnly Property ActiveRow As Row
            Get
                Return New Row(Me, 0, ActiveR)
            End Get
        End Property

        Public Sub AddRows(ByVal row As Integer, ByVal count As Integer)
            row = Math.Max(0, Math.Min(row, RowCount))
            For i As Integer = 1 To count
                RowList.Insert(row, New RowData)
            Next
            ClampActive()
        End Sub

        Public Sub RemoveRows(ByVal row As Integer, ByVal count As Integer)
            If row < 0 OrElse row >= RowCount OrElse count <= 0 Then Return
            RowList.RemoveRange(row, Math.Min(count, RowCount - row))
            ClampActive()
        End Sub

        Public Sub AddSelection(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
            Selections.Add(New Rectangle(column, row, columnCount, rowCount))
            Repaint()
        End Sub

        Public Sub ClearSelection()
            Selections.Clear()
            Repaint()
        End Sub

        Public ReadOnly Property SelectionCount As Integer
            Get
                Return Selections.Count
            End Get
        End Property

        Friend Function IsSelected(ByVal row As Integer, ByVal column As Integer) As Boolean
            For Each s As Rectangle In Selections
                If s.Contains(column, row) Then Return True
            Next
            Return False
        End Function

        Public Function GetText(ByVal row As Integer, ByVal column As Integer) As String
            Return DisplayText(row, column)
        End Function

        Public Sub SortRows(ByVal column As Integer, ByVal ascending As Boolean, ByVal showIndicator As Boolean)
            ' The showIndicator argument is ignored here, so no sort glyph appears in the column
            ' header. In Spread, this argument decides whether the column header shows the sort
            ' indicator.
            SortRows(0, RowCount, New SortInfo() {New SortInfo(column, ascending)})
        End Sub

        ' A stable sort of whole rows; keys left Nothing are skipped, blanks go last.
        Public Sub SortRows(ByVal row As Integer, ByVal count As Integer, ByVal sortInfo As SortInfo())
            row = Math.Max(0, row)
            count = Math.Min(count, RowCount - row)
            If count <= 1 Then Return
            Dim keys As SortInfo() = sortInfo.Where(Function(k) k IsNot Nothing).ToArray()
            Dim part As List(Of RowData) = RowList.GetRange(row, count)
            Dim order As New Dictionary(Of RowData, Integer)
            For i As Integer = 0 To part.Count - 1
                order(part(i)) = i
            Next
            part.Sort(Function(a, b)
                          For Each k As SortInfo In keys
                              Dim r As Integer = CompareKey(CellValue(a, k.Index), CellValue(b, k.Index), k.Ascending)
                              If r <> 0 Then Return r
                          Next
                          Return order(a).CompareTo(order(b))
                      End Function)
            RowList.RemoveRange(row, count)
            RowList.InsertRange(row, part)
            Repaint()
        End Sub

        Private Shared Function CellValue(ByVal rd As RowData, ByVal column As Integer) As Object
            Dim cd As CellData = Nothing
            If rd.Cells.TryGetValue(column, cd) Then Return cd.Value
            Return Nothing
        End Function

        Private Shared Function CompareKey(ByVal a As Object, ByVal b As Object, ByVal ascending As Boolean) As Integer
            Dim sa As String = If(a Is Nothing OrElse IsDBNull(a), "", CStr(a))
            Dim sb As String = If(b Is Nothing OrElse IsDBNull(b), "", CStr(b))
            If sa = "" OrElse sb = "" Then Return (sa = "").CompareTo(sb = "")
            Dim r As Integer
            If IsNumeric(sa) AndAlso IsNumeric(sb) Then
                r = CDec(sa).CompareTo(CDec(sb))
            Else
                r = String.CompareOrdinal(sa, sb)
            End If
            Return If(ascending, r, -r)
        End Function

        ''' <summary>
        ''' This stub has an empty body, so no filter is cleared and the visible rows stay as they
        ''' are. In Spread, this call resets the auto filter on the given column.
        ''' </summary>
        Public Sub AutoFilterReset(ByVal column As Integer)
        End Sub

        ' The selection (or the active cell) as tab-separated lines.
        Public Sub ClipboardCopy()
            Dim area As Rectangle = If(Selections.Count > 0, Selections(0), New Rectangle(ActiveC, ActiveR, 1, 1))
            Dim lines As New List(Of String)
            For r As Integer = area.Top To area.Bottom - 1
                Dim fields As New List(Of String)
                For c As Integer = area.Left To area.Right - 1
                    fields.Add(DisplayText(r, c))
                Next
                lines.Add(String.Join(vbTab, fields))
            Next
            Clipboard.SetText(String.Join(vbCrLf, lines))
        End Sub

        ' Tab-separated lines written from the active row, column 0 on.
        Public Sub ClipboardPaste(ByVal options As ClipboardPasteOptions)
            ' The options argument is ignored, and pasting starts at column 0 whatever column is
            ' active. In Spread, the paste lands at the active cell and follows the given paste
            ' options.
            If Not Clipboard.ContainsText() Then Return
            Dim lines As String() = Clipboard.GetText().Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
            For i As Integer = 0 To lines.Length - 1
                Dim fields As String() = lines(i).Split(ControlChars.Tab)
                For c As Integer = 0 To fields.Length - 1
                    SetValue(ActiveR + i, c, fields(c))
                Next
            Next
        End Sub

        ' --- cell data ---

        Friend Function InRange(ByVal row As Integer, ByVal column As Integer) As Boolean
            Return row >= 0 AndAlso row < RowCount AndAlso column >= 0 AndAlso column < ColumnCount
        End Function

        Friend Function Data(ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As CellData
            If Not InRange(row, column) Then Return Nothing
            Dim cd As CellData = Nothing
            If Not RowList(row).Cells.TryGetValue(column, cd) AndAlso create Then
                cd = New CellData
                RowList(row).Cells(column) = cd
            End If
            Return cd
        End Function

        Friend Function GetValue(ByVal row As Integer, ByVal column As Integer) As Object
            Dim cd As CellData = Data(row, column, False)
            Return If(cd Is Nothing, Nothing, cd.Value)
        End Function

        Friend Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            Dim cd As CellData = Data(row, column, True)
            If cd Is Nothing Then Return
            cd.Value = value
            If Owner IsNot Nothing Then Owner.ValueWritten(row, column)
            Repaint()
        End Sub

        Friend Function IsLocked(ByVal row As Integer, ByVal column As Integer) As Boolean
            Dim cd As CellData = Data(row, column, False)
            If cd IsNot Nothing AndAlso cd.Locked.HasValue Then Return cd.Locked.Value
            Return column >= 0 AndAlso column < ColumnCount AndAlso ColList(column).Locked
        End Function

        Friend Function CellTypeOf(ByVal row As Integer, ByVal column As Integer) As BaseCellType
            Dim cd As CellData = Data(row, column, False)
            If cd IsNot Nothing AndAlso cd.CellType IsNot Nothing Then Return cd.CellType
            If column >= 0 AndAlso column < ColumnCount Then Return ColList(column).CellType
            Return Nothing
        End Function

        ' The text a cell shows: combo values as their item, numbers in the column's format.
        Friend Function DisplayText(ByVal row As Integer, ByVal column As Integer) As String
            Dim v As Object = GetValue(row, column)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Dim ct As BaseCellType = CellTypeOf(row, column)
            If TypeOf ct Is ComboBoxCellType Then
                Dim cb As ComboBoxCellType = DirectCast(ct, ComboBoxCellType)
                Dim i As Integer = cb.IndexOf(v)
                If i >= 0 AndAlso i < cb.Items.Length Then Return cb.Items(i)
            ElseIf TypeOf ct Is NumberCellType AndAlso IsNumeric(v) Then
                Return DirectCast(ct, NumberCellType).Format(v)
            End If
            Return CStr(v)
        End Function

        Friend Function RowHeight(ByVal row As Integer) As Integer
            Dim h As Single = RowList(row).Height
            Return CInt(If(h >= 0, h, DefaultRowHeight))
        End Function

    End Class

    Public Class SheetViewCollection
        Private ReadOnly mOwner As FpSpread
        Private ReadOnly mList As New List(Of SheetView)

        Friend Sub New(ByVal owner As FpSpread)
            mOwner = owner
        End Sub

        Public Sub AddRange(ByVal sheets As SheetView())
            For Each s As SheetView In sheets
                s.Owner = mOwner
                mList.Add(s)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As SheetView
            Get
                If mList.Count = 0 Then AddRange(New SheetView() {New SheetView})
                Return mList(If(index >= 0 AndAlso index < mList.Count, index, 0))
            End Get
        End Property
    End Class

    ' Cells of the sheet (area 0), of the column header (1) or of the row header (2).
    Public Class Cells
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As Integer)
            mSheet = sheet
            mArea = area
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return New Cell(mSheet, mArea, row, column, row, column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As Cell
            Get
                Return New Cell(mSheet, mArea, row, column, row2, column2)
            End Get
        End Property

        Public Function [Get](ByVal row As Integer, ByVal column As Integer) As Cell
            Return New Cell(mSheet, mArea, row, column, row, column)
        End Function
    End Class

    ' One cell or an inclusive range of cells; a setter writes every cell of the range.
    Public Class Cell
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As Integer
        Private ReadOnly mR1, mC1, mR2, mC2 As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As Integer, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            mSheet = sheet
            mArea = area
            mR1 = r1
            mC1 = c1
            mR2 = r2
            mC2 = c2
        End Sub

        Public Property VerticalAlignment As CellVerticalAlignment

        ' Each existing cell of the range (creating it when asked).
        Private Iterator Function EachCell(ByVal create As Boolean) As IEnumerable(Of CellData)
            For r As Integer = Math.Max(mR1, 0) To Math.Min(mR2, mSheet.RowCount - 1)
                For c As Integer = Math.Max(mC1, 0) To Math.Min(mC2, mSheet.ColumnCount - 1)
                    Dim cd As CellData = mSheet.Data(r, c, create)
                    If cd IsNot Nothing Then Yield cd
                Next
            Next
            mSheet.Repaint()
        End Function

        Private Iterator Function EachColumn() As IEnumerable(Of ColData)
            For c As Integer = Math.Max(mC1, 0) To Math.Min(mC2, mSheet.ColumnCount - 1)
                Yield mSheet.ColList(c)
            Next
            mSheet.Repaint()
        End Function

        Private Iterator Function EachRow() As IEnumerable(Of RowData)
            For r As Integer = Math.Max(mR1, 0) To Math.Min(mR2, mSheet.RowCount - 1)
                Yield mSheet.RowList(r)
            Next
            mSheet.Repaint()
        End Function

        Public Property Value As Object
            Get
                Select Case mArea
                    Case 1
                        Return If(mC1 >= 0 AndAlso mC1 < mSheet.ColumnCount, mSheet.ColList(mC1).Label, Nothing)
                    Case 2
                        Return If(mR1 >= 0 AndAlso mR1 < mSheet.RowCount, mSheet.RowList(mR1).Label, Nothing)
                End Select
                Return mSheet.GetValue(mR1, mC1)
            End Get
            Set(ByVal value As Object)
                Select Case mArea
                    Case 1
                        For Each cd As ColData In EachColumn()
                            cd.Label = CStr(value)
                        Next
                    Case 2
                        For Each rd As RowData In EachRow()
                            rd.Label = CStr(value)
                        Next
                    Case Else
                        For r As Integer = Math.Max(mR1, 0) To Math.Min(mR2, mSheet.RowCount - 1)
                            For c As Integer = Math.Max(mC1, 0) To Math.Min(mC2, mSheet.ColumnCount - 1)
                                mSheet.SetValue(r, c, value)
                            Next
                        Next
                End Select
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return mSheet.IsLocked(mR1, mC1)
            End Get
            Set(ByVal value As Boolean)
                If mArea <> 0 Then Return
                For Each cd As CellData In EachCell(True)
                    cd.Locked = value
                Next
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Dim cd As CellData = mSheet.Data(mR1, mC1, False)
                Return If(cd Is Nothing, Color.Empty, cd.ForeColor)
            End Get
            Set(ByVal value As Color)
                Select Case mArea
                    Case 1
                        For Each cd As ColData In EachColumn()
                            cd.HeaderForeColor = value
                        Next
                    Case 2
                        For Each rd As RowData In EachRow()
                            rd.HeaderForeColor = value
                        Next
                    Case Else
                        For Each cd As CellData In EachCell(True)
                            cd.ForeColor = value
                        Next
                End Select
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Dim cd As CellData = mSheet.Data(mR1, mC1, False)
                Return If(cd Is Nothing, Color.Empty, cd.BackColor)
            End Get
            Set(ByVal value As Color)
                If mArea <> 0 Then Return
                For Each cd As CellData In EachCell(True)
                    cd.BackColor = value
                Next
            End Set
        End Property

        Public Sub ResetBackColor()
            If mArea <> 0 Then Return
            For Each cd As CellData In EachCell(False)
                cd.BackColor = Color.Empty
            Next
        End Sub

        Public Property CellType As BaseCellType
            Get
                Return mSheet.CellTypeOf(mR1, mC1)
            End Get
            Set(ByVal value As BaseCellType)
                If mArea <> 0 Then Return
                For Each cd As CellData In EachCell(True)
                    cd.CellType = value
                Next
            End Set
        End Property
    End Class

    ' Columns of the sheet (areas 0 and 1 share them) or the row header's column (area 2).
    Public Class Columns
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As Integer)
            mSheet = sheet
            mArea = area
        End Sub

        Public Function [Get](ByVal index As Integer) As Column
            Return New Column(mSheet, mArea, index, index)
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(mSheet, mArea, index, index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer, ByVal index2 As Integer) As Column
            Get
                Return New Column(mSheet, mArea, index, index2)
            End Get
        End Property

        Public ReadOnly Property [Default] As Column
            Get
                Return New Column(mSheet, mArea, 0, -1)
            End Get
        End Property
    End Class

    ' One column or an inclusive range of columns.
    Public Class Column
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As Integer
        Private ReadOnly mI1, mI2 As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As Integer, ByVal i1 As Integer, ByVal i2 As Integer)
            mSheet = sheet
            mArea = area
            mI1 = i1
            mI2 = i2
        End Sub

        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property Resizable As Boolean
        Public Property Border As FarPoint.Win.BevelBorder
        Public Property AllowAutoFilter As Boolean
        Public Property VisualStyles As FarPoint.Win.VisualStyles

        Private ReadOnly Property First As ColData
            Get
                If mI1 >= 0 AndAlso mI1 < mSheet.ColumnCount Then Return mSheet.ColList(mI1)
                Return New ColData
            End Get
        End Property

        Private Sub Apply(ByVal action As Action(Of ColData))
            If mArea = 2 Then Return
            For c As Integer = Math.Max(mI1, 0) To Math.Min(mI2, mSheet.ColumnCount - 1)
                action(mSheet.ColList(c))
            Next
            mSheet.Repaint()
        End Sub

        Public Property Label As String
            Get
                Return First.Label
            End Get
            Set(ByVal value As String)
                Apply(Sub(cd) cd.Label = value)
            End Set
        End Property

        Public Property Width As Single
            Get
                Return If(mArea = 2, mSheet.RowHeaderWidth, First.Width)
            End Get
            Set(ByVal value As Single)
                If mArea = 2 Then mSheet.RowHeaderWidth = value
                Apply(Sub(cd) cd.Width = value)
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return First.Locked
            End Get
            Set(ByVal value As Boolean)
                Apply(Sub(cd) cd.Locked = value)
            End Set
        End Property

        Public Property TabStop As Boolean
            Get
                Return First.TabStop
            End Get
            Set(ByVal value As Boolean)
                Apply(Sub(cd) cd.TabStop = value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return First.Visible
            End Get
            Set(ByVal value As Boolean)
                Apply(Sub(cd) cd.Visible = value)
            End Set
        End Property

        Public Property CellType As BaseCellType
            Get
                Return First.CellType
            End Get
            Set(ByVal value As BaseCellType)
                Apply(Sub(cd) cd.CellType = value)
            End Set
        End Property

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return If(mArea = 2, mSheet.RowHeaderAlignment, First.HorizontalAlignment.GetValueOrDefault())
            End Get
            Set(ByVal value As CellHorizontalAlignment)
                If mArea = 2 Then mSheet.RowHeaderAlignment = value
                Apply(Sub(cd) cd.HorizontalAlignment = value)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return First.Font
            End Get
            Set(ByVal value As Font)
                Apply(Sub(cd) cd.Font = value)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return If(mArea = 2, mSheet.RowHeaderForeColor, First.ForeColor)
            End Get
            Set(ByVal value As Color)
                If mArea = 2 Then mSheet.RowHeaderForeColor = value
                Apply(Sub(cd) cd.ForeColor = value)
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return If(mArea = 2, mSheet.RowHeaderBackColor, First.BackColor)
            End Get
            Set(ByVal value As Color)
                If mArea = 2 Then mSheet.RowHeaderBackColor = value
                Apply(Sub(cd) cd.BackColor = value)
            End Set
        End Property
    End Class

    ' Rows of the sheet (areas 0 and 2 share them) or the column header's row (area 1).
    Public Class Rows
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As Integer)
            mSheet = sheet
            mArea = area
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(mSheet, mArea, index)
            End Get
        End Property

        Public Function [Get](ByVal index As Integer) As Row
            Return New Row(mSheet, mArea, index)
        End Function

        Public ReadOnly Property [Default] As Row
            Get
                Return New Row(mSheet, mArea, -1)
            End Get
        End Property

        Public Sub Remove(ByVal index As Integer, ByVal count As Integer)
            If mArea <> 1 Then mSheet.RemoveRows(index, count)
        End Sub
    End Class

    Public Class Row
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As Integer
        Public ReadOnly Property Index As Integer
        Public Property Resizable As Boolean

        Friend Sub New(ByVal sheet As SheetView, ByVal area As Integer, ByVal index As Integer)
            mSheet = sheet
            mArea = area
            Me.Index = index
        End Sub

        ' The row's data; a throwaway one when the index is off the sheet.
        Private ReadOnly Property Data As RowData
            Get
                If mArea <> 1 AndAlso Index >= 0 AndAlso Index < mSheet.RowCount Then Return mSheet.RowList(Index)
                Return New RowData
            End Get
        End Property

        Public Property Height As Single
            Get
                If mArea = 1 Then Return mSheet.HeaderHeight
                Return If(Index < 0, mSheet.DefaultRowHeight, mSheet.RowHeight(Index))
            End Get
            Set(ByVal value As Single)
                If mArea = 1 Then
                    mSheet.HeaderHeight = value
                ElseIf Index < 0 Then
                    mSheet.DefaultRowHeight = value
                Else
                    Data.Height = value
                End If
                mSheet.Repaint()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Data.Visible
            End Get
            Set(ByVal value As Boolean)
                Data.Visible = value
                mSheet.Repaint()
            End Set
        End Property

        Public Property Label As String
            Get
                Return Data.Label
            End Get
            Set(ByVal value As String)
                Data.Label = value
                mSheet.Repaint()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return If(mArea = 2, Data.HeaderForeColor, Data.ForeColor)
            End Get
            Set(ByVal value As Color)
                If mArea = 2 Then Data.HeaderForeColor = value Else Data.ForeColor = value
                mSheet.Repaint()
            End Set
        End Property
    End Class

    Public Class ColumnHeader
        Private ReadOnly mSheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            mSheet = sheet
        End Sub

        Public ReadOnly Property Cells As Cells
            Get
                Return New Cells(mSheet, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Columns
            Get
                Return New Columns(mSheet, 1)
            End Get
        End Property

        Public ReadOnly Property Rows As Rows
            Get
                Return New Rows(mSheet, 1)
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return mSheet.ColumnHeaderVisible
            End Get
            Set(ByVal value As Boolean)
                mSheet.ColumnHeaderVisible = value
                mSheet.Repaint()
            End Set
        End Property
    End Class

    Public Class RowHeader
        Private ReadOnly mSheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            mSheet = sheet
        End Sub

        Public Property AutoText As HeaderAutoText
        Public Property HorizontalGridLine As GridLine
        Public Property VerticalGridLine As GridLine

        Public ReadOnly Property Cells As Cells
            Get
                Return New Cells(mSheet, 2)
            End Get
        End Property

        Public ReadOnly Property Columns As Columns
            Get
                Return New Columns(mSheet, 2)
            End Get
        End Property

        Public ReadOnly Property Rows As Rows
            Get
                Return New Rows(mSheet, 2)
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return mSheet.RowHeaderVisible
            End Get
            Set(ByVal value As Boolean)
                mSheet.RowHeaderVisible = value
                mSheet.Repaint()
            End Set
        End Property
    End Class

End Namespace

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKensakuKekka
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim MaskCellType1 As FarPoint.Win.Spread.CellType.MaskCellType = New FarPoint.Win.Spread.CellType.MaskCellType
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Me.sprdKensakuKekka = New FarPoint.Win.Spread.FpSpread
        Me.sprdKensakuKekka_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmdClose = New System.Windows.Forms.Button
        CType(Me.sprdKensakuKekka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdKensakuKekka_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sprdKensakuKekka
        '
        Me.sprdKensakuKekka.AccessibleDescription = "sprdKensakuKekka, Sheet1, Row 0, Column 0, "
        Me.sprdKensakuKekka.BackColor = System.Drawing.Color.Transparent
        Me.sprdKensakuKekka.EditModeReplace = True
        Me.sprdKensakuKekka.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprdKensakuKekka.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.sprdKensakuKekka.Location = New System.Drawing.Point(12, 12)
        Me.sprdKensakuKekka.Name = "sprdKensakuKekka"
        Me.sprdKensakuKekka.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdKensakuKekka.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdKensakuKekka_Sheet1})
        Me.sprdKensakuKekka.Size = New System.Drawing.Size(791, 640)
        Me.sprdKensakuKekka.TabIndex = 1
        '
        'sprdKensakuKekka_Sheet1
        '
        Me.sprdKensakuKekka_Sheet1.Reset()
        Me.sprdKensakuKekka_Sheet1.SheetName = "Sheet1"
        Me.sprdKensakuKekka_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdKensakuKekka_Sheet1.ColumnCount = 16
        Me.sprdKensakuKekka_Sheet1.AllowNoteEdit = True
        Me.sprdKensakuKekka_Sheet1.Cells.Get(0, 2).CellType = TextCellType3
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "月日"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "金額"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 2).ForeColor = System.Drawing.Color.SlateGray
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "コマンド"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "コード"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "借方科目"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "コード"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "貸方科目"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "摘要"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "入出力区分"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "相手先コード"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "税区分コード"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "税区分"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "摘要コード"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "LeaveCellフラグ"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "日付"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "伝票シリアル番号"
        Me.sprdKensakuKekka_Sheet1.ColumnHeader.Rows.Get(0).Height = 30.0!
        MaskCellType1.Mask = "##/##"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).CellType = MaskCellType1
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).Label = "月日"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(0).Width = 50.0!
        NumberCellType1.DecimalPlaces = 0
        NumberCellType1.MaximumValue = 999999999.0R
        NumberCellType1.MinimumValue = 0
        NumberCellType1.Separator = ","
        NumberCellType1.ShowSeparator = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).CellType = NumberCellType1
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).Label = "金額"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(1).Width = 80.0!
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).BackColor = System.Drawing.Color.White
        TextCellType4.MaxLength = 20
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).CellType = TextCellType4
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).ForeColor = System.Drawing.Color.SlateGray
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).Label = "コマンド"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).Visible = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(2).Width = 98.0!
        TextCellType5.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME
        TextCellType5.MaxLength = 4
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).CellType = TextCellType5
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).Label = "コード"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(3).Width = 70.0!
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).Label = "借方科目"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(4).Width = 135.0!
        TextCellType6.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME
        TextCellType6.MaxLength = 4
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).CellType = TextCellType6
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).Label = "コード"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(5).Width = 70.0!
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).Label = "貸方科目"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(6).Width = 135.0!
        TextCellType7.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.Kanji
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).CellType = TextCellType7
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).Label = "摘要"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).Locked = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(7).Width = 229.0!
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).CellType = TextCellType8
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).Label = "入出力区分"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(8).Visible = False
        NumberCellType2.DecimalPlaces = 0
        NumberCellType2.MaximumValue = 10000000.0R
        NumberCellType2.MinimumValue = 0
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).CellType = NumberCellType2
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).Label = "相手先コード"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(9).Visible = False
        NumberCellType3.DecimalPlaces = 0
        NumberCellType3.MaximumValue = 10000000.0R
        NumberCellType3.MinimumValue = 0
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).CellType = NumberCellType3
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).Label = "税区分コード"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(10).Visible = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).CellType = TextCellType9
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).Label = "税区分"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(11).Visible = False
        NumberCellType4.DecimalPlaces = 0
        NumberCellType4.MaximumValue = 10000000.0R
        NumberCellType4.MinimumValue = 0
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).CellType = NumberCellType4
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).Label = "摘要コード"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKensakuKekka_Sheet1.Columns.Get(12).Visible = False
        NumberCellType5.DecimalPlaces = 0
        NumberCellType5.MaximumValue = 1
        NumberCellType5.MinimumValue = -1
        Me.sprdKensakuKekka_Sheet1.Columns.Get(13).CellType = NumberCellType5
        Me.sprdKensakuKekka_Sheet1.Columns.Get(13).Label = "LeaveCellフラグ"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(13).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(13).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(13).Visible = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(14).CellType = TextCellType10
        Me.sprdKensakuKekka_Sheet1.Columns.Get(14).Label = "日付"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(14).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(14).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(14).Visible = False
        NumberCellType6.DecimalPlaces = 0
        NumberCellType6.MaximumValue = 10000000.0R
        NumberCellType6.MinimumValue = 0
        Me.sprdKensakuKekka_Sheet1.Columns.Get(15).CellType = NumberCellType6
        Me.sprdKensakuKekka_Sheet1.Columns.Get(15).Label = "伝票シリアル番号"
        Me.sprdKensakuKekka_Sheet1.Columns.Get(15).Locked = True
        Me.sprdKensakuKekka_Sheet1.Columns.Get(15).TabStop = False
        Me.sprdKensakuKekka_Sheet1.Columns.Get(15).Visible = False
        Me.sprdKensakuKekka_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.sprdKensakuKekka_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Me.sprdKensakuKekka_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.sprdKensakuKekka_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdKensakuKekka_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.sprdKensakuKekka_Sheet1.RowHeader.Visible = False
        Me.sprdKensakuKekka_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdKensakuKekka_Sheet1.Rows.Default.Resizable = False
        Me.sprdKensakuKekka_Sheet1.SelectionForeColor = System.Drawing.Color.Silver
        Me.sprdKensakuKekka_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(809, 12)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 35)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmKensakuKekka
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(896, 664)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.sprdKensakuKekka)
        Me.Name = "frmKensakuKekka"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "検索結果"
        CType(Me.sprdKensakuKekka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdKensakuKekka_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sprdKensakuKekka As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdKensakuKekka_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class

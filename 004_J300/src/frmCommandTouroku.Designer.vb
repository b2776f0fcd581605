<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommandTouroku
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
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim ButtonCellType1 As FarPoint.Win.Spread.CellType.ButtonCellType = New FarPoint.Win.Spread.CellType.ButtonCellType
        Me.sprdCommand = New FarPoint.Win.Spread.FpSpread
        Me.sprdCommand_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        CType(Me.sprdCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdCommand_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sprdCommand
        '
        Me.sprdCommand.AccessibleDescription = "sprdFurikae, Sheet1, Row 0, Column 0, "
        Me.sprdCommand.BackColor = System.Drawing.Color.Transparent
        Me.sprdCommand.EditModeReplace = True
        Me.sprdCommand.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.sprdCommand.Location = New System.Drawing.Point(12, 12)
        Me.sprdCommand.Name = "sprdCommand"
        Me.sprdCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdCommand.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdCommand_Sheet1})
        Me.sprdCommand.Size = New System.Drawing.Size(889, 442)
        Me.sprdCommand.TabIndex = 1
        '
        'sprdCommand_Sheet1
        '
        Me.sprdCommand_Sheet1.Reset()
        Me.sprdCommand_Sheet1.SheetName = "Sheet1"
        Me.sprdCommand_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '必ずアクティブシートを先に設定してください。
        '列数、行数、データなどを設定する前に設定してください。
        Me.sprdCommand_Sheet1.ColumnCount = 12
        Me.sprdCommand_Sheet1.AllowNoteEdit = True
        Me.sprdCommand_Sheet1.Cells.Get(0, 0).CellType = TextCellType1
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "キーワード"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "コード"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "借方科目"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "コード"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "貸方科目"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "摘要"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "摘要コード"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "相手先コード"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "相手先"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "税区分コード"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "税区分"
        Me.sprdCommand_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "削除"
        Me.sprdCommand_Sheet1.ColumnHeader.Rows.Get(0).Height = 30.0!
        Me.sprdCommand_Sheet1.Columns.Get(0).CellType = TextCellType2
        Me.sprdCommand_Sheet1.Columns.Get(0).Label = "キーワード"
        Me.sprdCommand_Sheet1.Columns.Get(0).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(0).Width = 100.0!
        TextCellType3.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.Numeric
        TextCellType3.MaxLength = 4
        Me.sprdCommand_Sheet1.Columns.Get(1).CellType = TextCellType3
        Me.sprdCommand_Sheet1.Columns.Get(1).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(1).Label = "コード"
        Me.sprdCommand_Sheet1.Columns.Get(1).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(1).Width = 40.0!
        Me.sprdCommand_Sheet1.Columns.Get(2).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdCommand_Sheet1.Columns.Get(2).Label = "借方科目"
        Me.sprdCommand_Sheet1.Columns.Get(2).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(2).TabStop = False
        Me.sprdCommand_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(2).Width = 114.0!
        TextCellType4.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.Numeric
        TextCellType4.MaxLength = 4
        Me.sprdCommand_Sheet1.Columns.Get(3).CellType = TextCellType4
        Me.sprdCommand_Sheet1.Columns.Get(3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(3).Label = "コード"
        Me.sprdCommand_Sheet1.Columns.Get(3).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(3).Width = 40.0!
        Me.sprdCommand_Sheet1.Columns.Get(4).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdCommand_Sheet1.Columns.Get(4).Label = "貸方科目"
        Me.sprdCommand_Sheet1.Columns.Get(4).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(4).TabStop = False
        Me.sprdCommand_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(4).Width = 117.0!
        TextCellType5.CharacterSet = CType(9, FarPoint.Win.Spread.CellType.CharacterSet)
        Me.sprdCommand_Sheet1.Columns.Get(5).CellType = TextCellType5
        Me.sprdCommand_Sheet1.Columns.Get(5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdCommand_Sheet1.Columns.Get(5).Label = "摘要"
        Me.sprdCommand_Sheet1.Columns.Get(5).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(5).Width = 182.0!
        Me.sprdCommand_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(6).Label = "摘要コード"
        Me.sprdCommand_Sheet1.Columns.Get(6).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(6).Visible = False
        Me.sprdCommand_Sheet1.Columns.Get(6).Width = 35.0!
        Me.sprdCommand_Sheet1.Columns.Get(7).CellType = TextCellType6
        Me.sprdCommand_Sheet1.Columns.Get(7).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(7).Label = "相手先コード"
        Me.sprdCommand_Sheet1.Columns.Get(7).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(7).TabStop = False
        Me.sprdCommand_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(7).Visible = False
        Me.sprdCommand_Sheet1.Columns.Get(7).Width = 42.0!
        Me.sprdCommand_Sheet1.Columns.Get(8).Label = "相手先"
        Me.sprdCommand_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(8).Width = 133.0!
        Me.sprdCommand_Sheet1.Columns.Get(9).CellType = TextCellType7
        Me.sprdCommand_Sheet1.Columns.Get(9).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(9).Label = "税区分コード"
        Me.sprdCommand_Sheet1.Columns.Get(9).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(9).TabStop = False
        Me.sprdCommand_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(9).Visible = False
        Me.sprdCommand_Sheet1.Columns.Get(9).Width = 42.0!
        Me.sprdCommand_Sheet1.Columns.Get(10).CellType = TextCellType8
        Me.sprdCommand_Sheet1.Columns.Get(10).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdCommand_Sheet1.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdCommand_Sheet1.Columns.Get(10).Label = "税区分"
        Me.sprdCommand_Sheet1.Columns.Get(10).Locked = True
        Me.sprdCommand_Sheet1.Columns.Get(10).TabStop = False
        Me.sprdCommand_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        ButtonCellType1.ButtonColor2 = System.Drawing.SystemColors.ButtonFace
        Me.sprdCommand_Sheet1.Columns.Get(11).CellType = ButtonCellType1
        Me.sprdCommand_Sheet1.Columns.Get(11).Label = "削除"
        Me.sprdCommand_Sheet1.Columns.Get(11).Width = 39.0!
        Me.sprdCommand_Sheet1.LockBackColor = System.Drawing.Color.White
        Me.sprdCommand_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.sprdCommand_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdCommand_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.sprdCommand_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdCommand_Sheet1.Rows.Default.Resizable = False
        Me.sprdCommand_Sheet1.SelectionForeColor = System.Drawing.Color.Silver
        Me.sprdCommand_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(920, 47)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(65, 35)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "選択"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(920, 91)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 35)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmCommandTouroku
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(999, 472)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.sprdCommand)
        Me.Name = "frmCommandTouroku"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFurikaeTouroku"
        CType(Me.sprdCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdCommand_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sprdCommand As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdCommand_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class

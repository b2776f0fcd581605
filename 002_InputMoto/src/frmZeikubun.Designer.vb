<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZeikubun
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
        Dim CellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim CellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim CellType3 As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType
        Me.sprdList = New FarPoint.Win.Spread.FpSpread
        Me.sprdList_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblKamokuCD = New System.Windows.Forms.Label
        Me.lblKamokuName = New System.Windows.Forms.Label
        Me.cmdUp = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        CType(Me.sprdList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdList_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sprdList
        '
        Me.sprdList.AccessibleDescription = "sprdTekiyou, Sheet1, Row 0, Column 0, "
        Me.sprdList.BackColor = System.Drawing.SystemColors.Control
        Me.sprdList.EditModePermanent = True
        Me.sprdList.EditModeReplace = True
        Me.sprdList.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.sprdList.Location = New System.Drawing.Point(39, 60)
        Me.sprdList.Name = "sprdList"
        Me.sprdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdList.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdList_Sheet1})
        Me.sprdList.Size = New System.Drawing.Size(373, 446)
        Me.sprdList.TabIndex = 1
        Me.sprdList.TabStop = False
        '
        'sprdList_Sheet1
        '
        Me.sprdList_Sheet1.Reset()
        Me.sprdList_Sheet1.SheetName = "Sheet1"
        Me.sprdList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '列数設定()
        Me.sprdList_Sheet1.ColumnCount = 3
        '行数設定()
        Me.sprdList_Sheet1.RowCount = 1
        Me.sprdList_Sheet1.AllowNoteEdit = True
        '列ヘッダデータを設定する
        Me.sprdList_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "No"
        Me.sprdList_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "摘要"
        Me.sprdList_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "税区分コード"
        CellType1.DecimalPlaces = 0
        CellType1.MaximumValue = 99999
        CellType1.MinimumValue = 1
        Me.sprdList_Sheet1.Columns.Get(0).CellType = CellType1
        Me.sprdList_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdList_Sheet1.Columns.Get(0).Label = "No"
        Me.sprdList_Sheet1.Columns.Get(0).Locked = True
        Me.sprdList_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdList_Sheet1.Columns.Get(0).Width = 52.0!
        CellType2.CharacterSet = CType(9, FarPoint.Win.Spread.CellType.CharacterSet)
        CellType2.MaxLength = 16
        Me.sprdList_Sheet1.Columns.Get(1).CellType = CellType2
        Me.sprdList_Sheet1.Columns.Get(1).Label = "摘要"
        Me.sprdList_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdList_Sheet1.Columns.Get(1).Width = 215.0!
        CellType3.ButtonAlign = FarPoint.Win.ButtonAlign.Right
        Me.sprdList_Sheet1.Columns.Get(2).CellType = CellType3
        Me.sprdList_Sheet1.Columns.Get(2).Label = "税区分コード"
        Me.sprdList_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdList_Sheet1.Columns.Get(2).Width = 81.0!
        Me.sprdList_Sheet1.LockBackColor = System.Drawing.Color.Silver
        Me.sprdList_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.SingleSelect
        Me.sprdList_Sheet1.RowHeader.Cells.Get(0, 0).Value = " "
        Me.sprdList_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdList_Sheet1.RowHeader.Visible = False
        Me.sprdList_Sheet1.SelectionBackColor = System.Drawing.Color.Silver
        Me.sprdList_Sheet1.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.sprdList_Sheet1.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.sprdList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(12, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "対象科目"
        '
        'lblKamokuCD
        '
        Me.lblKamokuCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKamokuCD.Location = New System.Drawing.Point(71, 8)
        Me.lblKamokuCD.Name = "lblKamokuCD"
        Me.lblKamokuCD.Size = New System.Drawing.Size(61, 21)
        Me.lblKamokuCD.TabIndex = 3
        '
        'lblKamokuName
        '
        Me.lblKamokuName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKamokuName.Location = New System.Drawing.Point(138, 9)
        Me.lblKamokuName.Name = "lblKamokuName"
        Me.lblKamokuName.Size = New System.Drawing.Size(103, 20)
        Me.lblKamokuName.TabIndex = 4
        '
        'cmdUp
        '
        Me.cmdUp.Location = New System.Drawing.Point(438, 60)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(62, 30)
        Me.cmdUp.TabIndex = 5
        Me.cmdUp.Text = "更新"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(438, 113)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(62, 30)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmZeikubun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 530)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.lblKamokuName)
        Me.Controls.Add(Me.lblKamokuCD)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.sprdList)
        Me.Name = "frmZeikubun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmZeikubun"
        CType(Me.sprdList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdList_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sprdList As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdList_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblKamokuCD As System.Windows.Forms.Label
    Friend WithEvents lblKamokuName As System.Windows.Forms.Label
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class

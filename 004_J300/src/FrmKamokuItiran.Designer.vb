<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmKamokuItiran
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.sprdList = New FarPoint.Win.Spread.FpSpread()
        Me.sprdList_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.sprdList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdList_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(12, 12)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(68, 19)
        Me.txtInput.TabIndex = 0
        '
        'sprdList
        '
        Me.sprdList.AccessibleDescription = "sprdList, Sheet1, Row 0, Column 0, "
        Me.sprdList.BackColor = System.Drawing.SystemColors.Control
        Me.sprdList.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprdList.Location = New System.Drawing.Point(12, 37)
        Me.sprdList.Name = "sprdList"
        Me.sprdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdList.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
        Me.sprdList.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdList_Sheet1})
        Me.sprdList.Size = New System.Drawing.Size(271, 383)
        Me.sprdList.TabIndex = 1
        '
        'sprdList_Sheet1
        '
        Me.sprdList_Sheet1.Reset()
        Me.sprdList_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdList_Sheet1.ColumnCount = 2
        Me.sprdList_Sheet1.AllowNoteEdit = True
        Me.sprdList_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "コード"
        Me.sprdList_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "内容"
        Me.sprdList_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdList_Sheet1.Columns.Get(0).Label = "コード"
        Me.sprdList_Sheet1.Columns.Get(0).Locked = False
        Me.sprdList_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdList_Sheet1.Columns.Get(1).Label = "内容"
        Me.sprdList_Sheet1.Columns.Get(1).Locked = False
        Me.sprdList_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdList_Sheet1.Columns.Get(1).Width = 179.0!
        Me.sprdList_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.sprdList_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.SingleSelect
        Me.sprdList_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdList_Sheet1.RowHeader.Visible = False
        Me.sprdList_Sheet1.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.sprdList_Sheet1.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.sprdList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdSelect
        '
        Me.cmdSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSelect.Location = New System.Drawing.Point(147, 442)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(65, 30)
        Me.cmdSelect.TabIndex = 2
        Me.cmdSelect.Text = "選択"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(218, 442)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 30)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FrmKamokuItiran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 484)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.sprdList)
        Me.Controls.Add(Me.txtInput)
        Me.KeyPreview = True
        Me.Name = "FrmKamokuItiran"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "科目一覧"
        CType(Me.sprdList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdList_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents sprdList As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdList_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJH00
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
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSNo = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbKamokuCD = New System.Windows.Forms.ComboBox
        Me.cmdConf = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdDispAitesaki = New System.Windows.Forms.Button
        Me.sprdAitesaki = New FarPoint.Win.Spread.FpSpread
        Me.sprdAitesaki_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdCancelEdaban = New System.Windows.Forms.Button
        Me.cmdEdabanConf = New System.Windows.Forms.Button
        Me.lblKisyuzanTitle = New System.Windows.Forms.Label
        Me.lblKisyuzanKei = New System.Windows.Forms.Label
        Me.pnlKamoku = New System.Windows.Forms.Panel
        CType(Me.sprdAitesaki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdAitesaki_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlKamoku.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(15, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "枝番"
        '
        'txtSNo
        '
        Me.txtSNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSNo.Location = New System.Drawing.Point(50, 12)
        Me.txtSNo.Name = "txtSNo"
        Me.txtSNo.Size = New System.Drawing.Size(28, 20)
        Me.txtSNo.TabIndex = 1
        Me.txtSNo.Text = "1"
        Me.txtSNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "科目コード"
        '
        'cmbKamokuCD
        '
        Me.cmbKamokuCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKamokuCD.FormattingEnabled = True
        Me.cmbKamokuCD.Location = New System.Drawing.Point(69, 13)
        Me.cmbKamokuCD.Name = "cmbKamokuCD"
        Me.cmbKamokuCD.Size = New System.Drawing.Size(179, 20)
        Me.cmbKamokuCD.TabIndex = 1
        '
        'cmdConf
        '
        Me.cmdConf.Enabled = False
        Me.cmdConf.Location = New System.Drawing.Point(268, 5)
        Me.cmdConf.Name = "cmdConf"
        Me.cmdConf.Size = New System.Drawing.Size(75, 35)
        Me.cmdConf.TabIndex = 2
        Me.cmdConf.Text = "科目コード確定"
        Me.cmdConf.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Enabled = False
        Me.cmdCancel.Location = New System.Drawing.Point(349, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 35)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "科目コードの選択へ戻る"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdDispAitesaki
        '
        Me.cmdDispAitesaki.Location = New System.Drawing.Point(736, 19)
        Me.cmdDispAitesaki.Name = "cmdDispAitesaki"
        Me.cmdDispAitesaki.Size = New System.Drawing.Size(75, 35)
        Me.cmdDispAitesaki.TabIndex = 10
        Me.cmdDispAitesaki.Text = "相手先一覧の表示"
        Me.cmdDispAitesaki.UseVisualStyleBackColor = True
        '
        'sprdAitesaki
        '
        Me.sprdAitesaki.AccessibleDescription = "sprdAitesaki, Sheet1, Row 0, Column 0, "
        Me.sprdAitesaki.BackColor = System.Drawing.SystemColors.Control
        Me.sprdAitesaki.EditModeReplace = True
        Me.sprdAitesaki.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.sprdAitesaki.Location = New System.Drawing.Point(18, 148)
        Me.sprdAitesaki.Name = "sprdAitesaki"
        Me.sprdAitesaki.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdAitesaki.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdAitesaki_Sheet1})
        Me.sprdAitesaki.Size = New System.Drawing.Size(700, 536)
        Me.sprdAitesaki.TabIndex = 4
        '
        'sprdAitesaki_Sheet1
        '
        Me.sprdAitesaki_Sheet1.Reset()
        Me.sprdAitesaki_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdAitesaki_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdAitesaki_Sheet1.ColumnCount = 4
        Me.sprdAitesaki_Sheet1.RowCount = 1
        Me.sprdAitesaki_Sheet1.AllowNoteEdit = True
        Me.sprdAitesaki_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "コード"
        Me.sprdAitesaki_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "相手先名"
        Me.sprdAitesaki_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "期首残"
        Me.sprdAitesaki_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "備考（住所など）"
        Me.sprdAitesaki_Sheet1.ColumnHeader.Rows.Get(0).Height = 28.0!
        NumberCellType3.DecimalPlaces = 0
        NumberCellType3.MaximumValue = 99999
        NumberCellType3.MinimumValue = 1
        Me.sprdAitesaki_Sheet1.Columns.Get(0).CellType = NumberCellType3
        Me.sprdAitesaki_Sheet1.Columns.Get(0).Label = "コード"
        Me.sprdAitesaki_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdAitesaki_Sheet1.Columns.Get(0).Width = 50.0!
        TextCellType1.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.All
        TextCellType1.MaxLength = 20
        Me.sprdAitesaki_Sheet1.Columns.Get(1).CellType = TextCellType1
        Me.sprdAitesaki_Sheet1.Columns.Get(1).Label = "相手先名"
        Me.sprdAitesaki_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdAitesaki_Sheet1.Columns.Get(1).Width = 216.0!
        NumberCellType4.DecimalPlaces = 0
        NumberCellType4.MaximumValue = 999999999
        NumberCellType4.MinimumValue = -999999999
        NumberCellType4.Separator = ","
        NumberCellType4.ShowSeparator = True
        Me.sprdAitesaki_Sheet1.Columns.Get(2).CellType = NumberCellType4
        Me.sprdAitesaki_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdAitesaki_Sheet1.Columns.Get(2).Label = "期首残"
        Me.sprdAitesaki_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdAitesaki_Sheet1.Columns.Get(2).Width = 120.0!
        TextCellType2.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.All
        TextCellType2.MaxLength = 30
        Me.sprdAitesaki_Sheet1.Columns.Get(3).CellType = TextCellType2
        Me.sprdAitesaki_Sheet1.Columns.Get(3).Label = "備考（住所など）"
        Me.sprdAitesaki_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdAitesaki_Sheet1.Columns.Get(3).Width = 292.0!
        Me.sprdAitesaki_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.sprdAitesaki_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdAitesaki_Sheet1.RowHeader.Visible = False
        Me.sprdAitesaki_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdAitesaki_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Location = New System.Drawing.Point(736, 148)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(85, 35)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "新規追加"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdDel
        '
        Me.cmdDel.Enabled = False
        Me.cmdDel.Location = New System.Drawing.Point(736, 199)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(85, 35)
        Me.cmdDel.TabIndex = 6
        Me.cmdDel.Text = "削除"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Enabled = False
        Me.cmdPrint.Location = New System.Drawing.Point(736, 500)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(85, 35)
        Me.cmdPrint.TabIndex = 7
        Me.cmdPrint.Text = "印刷プレビュー"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(736, 594)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(85, 35)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "保存"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Location = New System.Drawing.Point(736, 649)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(85, 35)
        Me.cmdEnd.TabIndex = 9
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.cmdCancelEdaban)
        Me.Panel1.Controls.Add(Me.cmdEdabanConf)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtSNo)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(682, 48)
        Me.Panel1.TabIndex = 0
        '
        'cmdCancelEdaban
        '
        Me.cmdCancelEdaban.Location = New System.Drawing.Point(163, 10)
        Me.cmdCancelEdaban.Name = "cmdCancelEdaban"
        Me.cmdCancelEdaban.Size = New System.Drawing.Size(108, 26)
        Me.cmdCancelEdaban.TabIndex = 3
        Me.cmdCancelEdaban.Text = "枝番の選択へ戻る"
        Me.cmdCancelEdaban.UseVisualStyleBackColor = True
        '
        'cmdEdabanConf
        '
        Me.cmdEdabanConf.Location = New System.Drawing.Point(84, 10)
        Me.cmdEdabanConf.Name = "cmdEdabanConf"
        Me.cmdEdabanConf.Size = New System.Drawing.Size(65, 26)
        Me.cmdEdabanConf.TabIndex = 2
        Me.cmdEdabanConf.Text = "確定"
        Me.cmdEdabanConf.UseVisualStyleBackColor = True
        '
        'lblKisyuzanTitle
        '
        Me.lblKisyuzanTitle.BackColor = System.Drawing.Color.Teal
        Me.lblKisyuzanTitle.ForeColor = System.Drawing.Color.White
        Me.lblKisyuzanTitle.Location = New System.Drawing.Point(12, 110)
        Me.lblKisyuzanTitle.Name = "lblKisyuzanTitle"
        Me.lblKisyuzanTitle.Size = New System.Drawing.Size(128, 21)
        Me.lblKisyuzanTitle.TabIndex = 2
        Me.lblKisyuzanTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKisyuzanKei
        '
        Me.lblKisyuzanKei.BackColor = System.Drawing.SystemColors.Control
        Me.lblKisyuzanKei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKisyuzanKei.Location = New System.Drawing.Point(142, 110)
        Me.lblKisyuzanKei.Name = "lblKisyuzanKei"
        Me.lblKisyuzanKei.Size = New System.Drawing.Size(100, 21)
        Me.lblKisyuzanKei.TabIndex = 3
        Me.lblKisyuzanKei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlKamoku
        '
        Me.pnlKamoku.Controls.Add(Me.cmdCancel)
        Me.pnlKamoku.Controls.Add(Me.cmdConf)
        Me.pnlKamoku.Controls.Add(Me.cmbKamokuCD)
        Me.pnlKamoku.Controls.Add(Me.Label1)
        Me.pnlKamoku.Location = New System.Drawing.Point(5, 67)
        Me.pnlKamoku.Name = "pnlKamoku"
        Me.pnlKamoku.Size = New System.Drawing.Size(511, 43)
        Me.pnlKamoku.TabIndex = 1
        '
        'frmJH00
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(883, 696)
        Me.Controls.Add(Me.pnlKamoku)
        Me.Controls.Add(Me.lblKisyuzanKei)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblKisyuzanTitle)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.sprdAitesaki)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdDispAitesaki)
        Me.Name = "frmJH00"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.sprdAitesaki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdAitesaki_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlKamoku.ResumeLayout(False)
        Me.pnlKamoku.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbKamokuCD As System.Windows.Forms.ComboBox
    Friend WithEvents cmdConf As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdDispAitesaki As System.Windows.Forms.Button
    Friend WithEvents sprdAitesaki As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdAitesaki_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblKisyuzanTitle As System.Windows.Forms.Label
    Friend WithEvents lblKisyuzanKei As System.Windows.Forms.Label
    Friend WithEvents cmdEdabanConf As System.Windows.Forms.Button
    Friend WithEvents cmdCancelEdaban As System.Windows.Forms.Button
    Friend WithEvents pnlKamoku As System.Windows.Forms.Panel

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTekiyou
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
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim ComboBoxCellType1 As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmbZeikubun = New System.Windows.Forms.ComboBox
        Me.lbl税区分 = New System.Windows.Forms.Label
        Me.txtTekiyou = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdDel = New System.Windows.Forms.Button
        Me.sprdTekiyou = New FarPoint.Win.Spread.FpSpread
        Me.sprdTekiyou_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.sprdAite = New FarPoint.Win.Spread.FpSpread
        Me.sprdAite_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.lblTekiyouKamoku = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdEditConf = New System.Windows.Forms.Button
        Me.cmdEditCancel = New System.Windows.Forms.Button
        Me.pnlAitesaki = New System.Windows.Forms.Panel
        Me.pnlTekiyou = New System.Windows.Forms.PictureBox
        Me.pnlTekiyouDirect = New System.Windows.Forms.PictureBox
        CType(Me.sprdTekiyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdTekiyou_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdAite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdAite_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButton.SuspendLayout()
        Me.pnlAitesaki.SuspendLayout()
        CType(Me.pnlTekiyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTekiyouDirect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 532)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "一覧から選択しない場合はここに入力"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(397, 40)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(66, 30)
        Me.cmdAdd.TabIndex = 8
        Me.cmdAdd.TabStop = False
        Me.cmdAdd.Text = "追加"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmbZeikubun
        '
        Me.cmbZeikubun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZeikubun.FormattingEnabled = True
        Me.cmbZeikubun.Location = New System.Drawing.Point(250, 576)
        Me.cmbZeikubun.Name = "cmbZeikubun"
        Me.cmbZeikubun.Size = New System.Drawing.Size(91, 20)
        Me.cmbZeikubun.TabIndex = 7
        '
        'lbl税区分
        '
        Me.lbl税区分.AutoSize = True
        Me.lbl税区分.Location = New System.Drawing.Point(248, 552)
        Me.lbl税区分.Name = "lbl税区分"
        Me.lbl税区分.Size = New System.Drawing.Size(41, 12)
        Me.lbl税区分.TabIndex = 5
        Me.lbl税区分.Text = "税区分"
        '
        'txtTekiyou
        '
        Me.txtTekiyou.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtTekiyou.Location = New System.Drawing.Point(25, 577)
        Me.txtTekiyou.MaxLength = 255
        Me.txtTekiyou.Name = "txtTekiyou"
        Me.txtTekiyou.Size = New System.Drawing.Size(215, 19)
        Me.txtTekiyou.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 553)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "摘要"
        '
        'cmdDel
        '
        Me.cmdDel.Location = New System.Drawing.Point(395, 148)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(69, 30)
        Me.cmdDel.TabIndex = 10
        Me.cmdDel.TabStop = False
        Me.cmdDel.Text = "削除"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'sprdTekiyou
        '
        Me.sprdTekiyou.AccessibleDescription = "sprdTekiyou, Sheet1, Row 0, Column 0, "
        Me.sprdTekiyou.BackColor = System.Drawing.SystemColors.Control
        Me.sprdTekiyou.EditModeReplace = True
        Me.sprdTekiyou.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprdTekiyou.Location = New System.Drawing.Point(16, 40)
        Me.sprdTekiyou.Name = "sprdTekiyou"
        Me.sprdTekiyou.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdTekiyou.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdTekiyou_Sheet1})
        Me.sprdTekiyou.Size = New System.Drawing.Size(373, 446)
        Me.sprdTekiyou.TabIndex = 0
        Me.sprdTekiyou.TabStop = False
        '
        'sprdTekiyou_Sheet1
        '
        Me.sprdTekiyou_Sheet1.Reset()
        Me.sprdTekiyou_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdTekiyou_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdTekiyou_Sheet1.ColumnCount = 3
        Me.sprdTekiyou_Sheet1.RowCount = 1
        Me.sprdTekiyou_Sheet1.AllowNoteEdit = True
        Me.sprdTekiyou_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "No"
        Me.sprdTekiyou_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "摘要"
        Me.sprdTekiyou_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "税区分コード"
        NumberCellType1.DecimalPlaces = 0
        NumberCellType1.MaximumValue = 99999
        NumberCellType1.MinimumValue = 1
        Me.sprdTekiyou_Sheet1.Columns.Get(0).CellType = NumberCellType1
        Me.sprdTekiyou_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdTekiyou_Sheet1.Columns.Get(0).Label = "No"
        Me.sprdTekiyou_Sheet1.Columns.Get(0).Locked = True
        Me.sprdTekiyou_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdTekiyou_Sheet1.Columns.Get(0).Width = 52.0!
        TextCellType1.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.DBCSFull
        TextCellType1.MaxLength = 16
        Me.sprdTekiyou_Sheet1.Columns.Get(1).CellType = TextCellType1
        Me.sprdTekiyou_Sheet1.Columns.Get(1).Label = "摘要"
        Me.sprdTekiyou_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdTekiyou_Sheet1.Columns.Get(1).Width = 215.0!
        ComboBoxCellType1.ButtonAlign = FarPoint.Win.ButtonAlign.Right
        Me.sprdTekiyou_Sheet1.Columns.Get(2).CellType = ComboBoxCellType1
        Me.sprdTekiyou_Sheet1.Columns.Get(2).Label = "税区分コード"
        Me.sprdTekiyou_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdTekiyou_Sheet1.Columns.Get(2).Width = 81.0!
        Me.sprdTekiyou_Sheet1.LockBackColor = System.Drawing.Color.Silver
        Me.sprdTekiyou_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.sprdTekiyou_Sheet1.RowHeader.Cells.Get(0, 0).Value = " "
        Me.sprdTekiyou_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdTekiyou_Sheet1.RowHeader.Visible = False
        Me.sprdTekiyou_Sheet1.SelectionBackColor = System.Drawing.Color.Silver
        Me.sprdTekiyou_Sheet1.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.sprdTekiyou_Sheet1.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.sprdTekiyou_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(16, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(65, 30)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(16, 39)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 31)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'sprdAite
        '
        Me.sprdAite.AccessibleDescription = "sprdAite, Sheet1, Row 0, Column 0, "
        Me.sprdAite.BackColor = System.Drawing.SystemColors.Control
        Me.sprdAite.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprdAite.Location = New System.Drawing.Point(28, 15)
        Me.sprdAite.Name = "sprdAite"
        Me.sprdAite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdAite.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdAite_Sheet1})
        Me.sprdAite.Size = New System.Drawing.Size(291, 575)
        Me.sprdAite.TabIndex = 0
        '
        'sprdAite_Sheet1
        '
        Me.sprdAite_Sheet1.Reset()
        Me.sprdAite_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdAite_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdAite_Sheet1.ColumnCount = 2
        Me.sprdAite_Sheet1.RowCount = 1
        Me.sprdAite_Sheet1.AllowNoteEdit = True
        Me.sprdAite_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "コード"
        Me.sprdAite_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "相手先"
        Me.sprdAite_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdAite_Sheet1.Columns.Get(0).Label = "コード"
        Me.sprdAite_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdAite_Sheet1.Columns.Get(0).Width = 52.0!
        Me.sprdAite_Sheet1.Columns.Get(1).Label = "相手先"
        Me.sprdAite_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdAite_Sheet1.Columns.Get(1).Width = 213.0!
        Me.sprdAite_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.sprdAite_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdAite_Sheet1.RowHeader.Visible = False
        Me.sprdAite_Sheet1.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.sprdAite_Sheet1.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.sprdAite_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdCancel)
        Me.pnlButton.Controls.Add(Me.cmdOK)
        Me.pnlButton.Location = New System.Drawing.Point(840, 19)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(96, 92)
        Me.pnlButton.TabIndex = 4
        '
        'lblTekiyouKamoku
        '
        Me.lblTekiyouKamoku.AutoSize = True
        Me.lblTekiyouKamoku.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTekiyouKamoku.Location = New System.Drawing.Point(119, 9)
        Me.lblTekiyouKamoku.Name = "lblTekiyouKamoku"
        Me.lblTekiyouKamoku.Size = New System.Drawing.Size(19, 14)
        Me.lblTekiyouKamoku.TabIndex = 12
        Me.lblTekiyouKamoku.Text = "   "
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "摘要表示科目コード"
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(395, 118)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(68, 30)
        Me.cmdEdit.TabIndex = 9
        Me.cmdEdit.TabStop = False
        Me.cmdEdit.Text = "修正"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdEditConf
        '
        Me.cmdEditConf.Enabled = False
        Me.cmdEditConf.Location = New System.Drawing.Point(394, 392)
        Me.cmdEditConf.Name = "cmdEditConf"
        Me.cmdEditConf.Size = New System.Drawing.Size(69, 30)
        Me.cmdEditConf.TabIndex = 1
        Me.cmdEditConf.Text = "確定"
        Me.cmdEditConf.UseVisualStyleBackColor = True
        '
        'cmdEditCancel
        '
        Me.cmdEditCancel.Enabled = False
        Me.cmdEditCancel.Location = New System.Drawing.Point(394, 423)
        Me.cmdEditCancel.Name = "cmdEditCancel"
        Me.cmdEditCancel.Size = New System.Drawing.Size(69, 30)
        Me.cmdEditCancel.TabIndex = 2
        Me.cmdEditCancel.Text = "キャンセル"
        Me.cmdEditCancel.UseVisualStyleBackColor = True
        '
        'pnlAitesaki
        '
        Me.pnlAitesaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.pnlAitesaki.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAitesaki.Controls.Add(Me.sprdAite)
        Me.pnlAitesaki.Location = New System.Drawing.Point(487, 27)
        Me.pnlAitesaki.Name = "pnlAitesaki"
        Me.pnlAitesaki.Size = New System.Drawing.Size(347, 608)
        Me.pnlAitesaki.TabIndex = 3
        '
        'pnlTekiyou
        '
        Me.pnlTekiyou.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.pnlTekiyou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTekiyou.Location = New System.Drawing.Point(4, 29)
        Me.pnlTekiyou.Name = "pnlTekiyou"
        Me.pnlTekiyou.Size = New System.Drawing.Size(468, 476)
        Me.pnlTekiyou.TabIndex = 5
        Me.pnlTekiyou.TabStop = False
        '
        'pnlTekiyouDirect
        '
        Me.pnlTekiyouDirect.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.pnlTekiyouDirect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTekiyouDirect.Location = New System.Drawing.Point(8, 568)
        Me.pnlTekiyouDirect.Name = "pnlTekiyouDirect"
        Me.pnlTekiyouDirect.Size = New System.Drawing.Size(461, 38)
        Me.pnlTekiyouDirect.TabIndex = 7
        Me.pnlTekiyouDirect.TabStop = False
        '
        'frmTekiyou
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(958, 649)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbZeikubun)
        Me.Controls.Add(Me.lbl税区分)
        Me.Controls.Add(Me.cmdEditCancel)
        Me.Controls.Add(Me.txtTekiyou)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdEditConf)
        Me.Controls.Add(Me.lblTekiyouKamoku)
        Me.Controls.Add(Me.sprdTekiyou)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pnlAitesaki)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlTekiyou)
        Me.Controls.Add(Me.pnlTekiyouDirect)
        Me.KeyPreview = True
        Me.Name = "frmTekiyou"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmTekiyou"
        CType(Me.sprdTekiyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdTekiyou_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdAite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdAite_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButton.ResumeLayout(False)
        Me.pnlAitesaki.ResumeLayout(False)
        CType(Me.pnlTekiyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTekiyouDirect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbZeikubun As System.Windows.Forms.ComboBox
    Friend WithEvents lbl税区分 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents sprdTekiyou As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdTekiyou_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents sprdAite As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdAite_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtTekiyou As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlAitesaki As System.Windows.Forms.Panel
    Friend WithEvents cmdEditCancel As System.Windows.Forms.Button
    Friend WithEvents cmdEditConf As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents lblTekiyouKamoku As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlTekiyou As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTekiyouDirect As System.Windows.Forms.PictureBox
End Class

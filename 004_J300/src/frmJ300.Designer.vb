Partial Class FrmJ300
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim BevelBorder1 As FarPoint.Win.BevelBorder = New FarPoint.Win.BevelBorder(FarPoint.Win.BevelBorderType.Lowered)
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim MaskCellType1 As FarPoint.Win.Spread.CellType.MaskCellType = New FarPoint.Win.Spread.CellType.MaskCellType
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim BevelBorder2 As FarPoint.Win.BevelBorder = New FarPoint.Win.BevelBorder(FarPoint.Win.BevelBorderType.Lowered)
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim BevelBorder3 As FarPoint.Win.BevelBorder = New FarPoint.Win.BevelBorder(FarPoint.Win.BevelBorderType.Lowered)
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType9 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType10 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType11 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType12 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSNo = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbHyoujiHani = New System.Windows.Forms.ComboBox
        Me.sprdNikkei = New FarPoint.Win.Spread.FpSpread
        Me.sprdNikkei_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmbNen = New System.Windows.Forms.ComboBox
        Me.cmdConf = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtKajiSyouhi = New System.Windows.Forms.TextBox
        Me.cmdDel = New System.Windows.Forms.Button
        Me.lblSyutuGenkin = New System.Windows.Forms.Label
        Me.lblNyuGenkin = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblKajiSyouhiMeisai = New System.Windows.Forms.Label
        Me.cmbKajiSyouhi = New System.Windows.Forms.ComboBox
        Me.cmdNikkeiPrint = New System.Windows.Forms.Button
        Me.lblKajiTitle = New System.Windows.Forms.Label
        Me.lblHonGenkinZandaka = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblZenGenkinZandaka = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdPrintFurikae = New System.Windows.Forms.Button
        Me.cmdSortClr = New System.Windows.Forms.Button
        Me.cmdSort = New System.Windows.Forms.Button
        Me.chkDispCommad = New System.Windows.Forms.CheckBox
        Me.cmdDelRow = New System.Windows.Forms.Button
        Me.sprdFurikae = New FarPoint.Win.Spread.FpSpread
        Me.sprdFurikae_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmdKensaku = New System.Windows.Forms.Button
        Me.cmdCommandTouroku = New System.Windows.Forms.Button
        Me.pnlKamokuItiran = New System.Windows.Forms.Panel
        Me.cmdCloseItiran = New System.Windows.Forms.Button
        Me.sprdKamokuItiran = New FarPoint.Win.Spread.FpSpread
        Me.sprdKamokuItiran_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cmdCommandList = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblSyougou = New System.Windows.Forms.Label
        Me.lblZeikubun = New System.Windows.Forms.Label
        Me.lblOut = New System.Windows.Forms.Label
        Me.lblDiv = New System.Windows.Forms.Label
        Me.lblKaiinnSimei = New System.Windows.Forms.Label
        Me.lblKaiinnNo = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtDenpyouTukihi = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblNen = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.cmdListDisp = New System.Windows.Forms.Button
        CType(Me.sprdNikkei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdNikkei_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.sprdFurikae, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdFurikae_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKamokuItiran.SuspendLayout()
        CType(Me.sprdKamokuItiran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdKamokuItiran_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(18, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "対象年度"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(213, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "枝番"
        '
        'txtSNo
        '
        Me.txtSNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSNo.Location = New System.Drawing.Point(244, 4)
        Me.txtSNo.Name = "txtSNo"
        Me.txtSNo.Size = New System.Drawing.Size(28, 20)
        Me.txtSNo.TabIndex = 1
        Me.txtSNo.Text = "1"
        Me.txtSNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Location = New System.Drawing.Point(484, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(111, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "振替伝票の表示範囲"
        '
        'cmbHyoujiHani
        '
        Me.cmbHyoujiHani.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHyoujiHani.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbHyoujiHani.FormattingEnabled = True
        Me.cmbHyoujiHani.Items.AddRange(New Object() {"日", "月", "年"})
        Me.cmbHyoujiHani.Location = New System.Drawing.Point(601, 4)
        Me.cmbHyoujiHani.Name = "cmbHyoujiHani"
        Me.cmbHyoujiHani.Size = New System.Drawing.Size(45, 21)
        Me.cmbHyoujiHani.TabIndex = 5
        '
        'sprdNikkei
        '
        Me.sprdNikkei.AccessibleDescription = "sprdNikkei, Sheet1, Row 0, Column 0, "
        Me.sprdNikkei.AutoClipboard = False
        Me.sprdNikkei.BackColor = System.Drawing.Color.Transparent
        Me.sprdNikkei.EditModeReplace = True
        Me.sprdNikkei.Location = New System.Drawing.Point(3, 36)
        Me.sprdNikkei.Name = "sprdNikkei"
        Me.sprdNikkei.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdNikkei.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdNikkei_Sheet1})
        Me.sprdNikkei.Size = New System.Drawing.Size(707, 438)
        Me.sprdNikkei.TabIndex = 0
        '
        'sprdNikkei_Sheet1
        '
        Me.sprdNikkei_Sheet1.Reset()
        Me.sprdNikkei_Sheet1.SheetName = "Sheet1"
        ' Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdNikkei_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdNikkei_Sheet1.ColumnCount = 16
        Me.sprdNikkei_Sheet1.AllowNoteEdit = True
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "現金"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "現金以外"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "コード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "科目"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "摘要"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "左端科目コード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "補助コード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "ダミーコード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "本来の科目名"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "伝票数"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "相手先コード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "税区分コード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "税区分"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "摘要コード"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "ロック行"
        Me.sprdNikkei_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "LeaveCellフラグ"
        NumberCellType1.DecimalPlaces = 0
        NumberCellType1.MaximumValue = 999999999
        NumberCellType1.MinimumValue = 0
        NumberCellType1.Separator = ","
        NumberCellType1.ShowSeparator = True
        Me.sprdNikkei_Sheet1.Columns.Get(0).CellType = NumberCellType1
        Me.sprdNikkei_Sheet1.Columns.Get(0).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdNikkei_Sheet1.Columns.Get(0).Label = "現金"
        Me.sprdNikkei_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(0).Width = 84.0!
        NumberCellType2.DecimalPlaces = 0
        NumberCellType2.MaximumValue = 999999999
        NumberCellType2.MinimumValue = 0
        NumberCellType2.Separator = ","
        NumberCellType2.ShowSeparator = True
        Me.sprdNikkei_Sheet1.Columns.Get(1).CellType = NumberCellType2
        Me.sprdNikkei_Sheet1.Columns.Get(1).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdNikkei_Sheet1.Columns.Get(1).Label = "現金以外"
        Me.sprdNikkei_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(1).Width = 84.0!
        TextCellType1.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME
        TextCellType1.MaxLength = 4
        Me.sprdNikkei_Sheet1.Columns.Get(2).CellType = TextCellType1
        Me.sprdNikkei_Sheet1.Columns.Get(2).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(2).Label = "コード"
        Me.sprdNikkei_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(2).Width = 47.0!
        Me.sprdNikkei_Sheet1.Columns.Get(3).Border = BevelBorder1
        Me.sprdNikkei_Sheet1.Columns.Get(3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(3).Label = "科目"
        Me.sprdNikkei_Sheet1.Columns.Get(3).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(3).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(3).Width = 150.0!
        TextCellType2.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.KKana
        TextCellType2.MaxLength = 20
        Me.sprdNikkei_Sheet1.Columns.Get(4).CellType = TextCellType2
        Me.sprdNikkei_Sheet1.Columns.Get(4).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(4).Label = "摘要"
        Me.sprdNikkei_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(4).Width = 242.0!
        Me.sprdNikkei_Sheet1.Columns.Get(5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(5).Label = "左端科目コード"
        Me.sprdNikkei_Sheet1.Columns.Get(5).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(5).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(5).Width = 90.0!
        Me.sprdNikkei_Sheet1.Columns.Get(6).Label = "補助コード"
        Me.sprdNikkei_Sheet1.Columns.Get(6).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(6).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(6).Width = 61.0!
        Me.sprdNikkei_Sheet1.Columns.Get(7).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(7).Label = "ダミーコード"
        Me.sprdNikkei_Sheet1.Columns.Get(7).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(7).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(7).Width = 84.0!
        Me.sprdNikkei_Sheet1.Columns.Get(8).Label = "本来の科目名"
        Me.sprdNikkei_Sheet1.Columns.Get(8).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(8).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType3.DecimalPlaces = 0
        NumberCellType3.MaximumValue = 10000000
        NumberCellType3.MinimumValue = 0
        Me.sprdNikkei_Sheet1.Columns.Get(9).CellType = NumberCellType3
        Me.sprdNikkei_Sheet1.Columns.Get(9).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(9).Label = "伝票数"
        Me.sprdNikkei_Sheet1.Columns.Get(9).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(9).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType4.DecimalPlaces = 0
        NumberCellType4.MaximumValue = 10000000
        NumberCellType4.MinimumValue = 0
        Me.sprdNikkei_Sheet1.Columns.Get(10).CellType = NumberCellType4
        Me.sprdNikkei_Sheet1.Columns.Get(10).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(10).Label = "相手先コード"
        Me.sprdNikkei_Sheet1.Columns.Get(10).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(10).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(10).Width = 42.0!
        NumberCellType5.DecimalPlaces = 0
        NumberCellType5.MaximumValue = 10000000
        NumberCellType5.MinimumValue = 0
        Me.sprdNikkei_Sheet1.Columns.Get(11).CellType = NumberCellType5
        Me.sprdNikkei_Sheet1.Columns.Get(11).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(11).Label = "税区分コード"
        Me.sprdNikkei_Sheet1.Columns.Get(11).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(11).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(11).Width = 44.0!
        Me.sprdNikkei_Sheet1.Columns.Get(12).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(12).Label = "税区分"
        Me.sprdNikkei_Sheet1.Columns.Get(12).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(12).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType6.DecimalPlaces = 0
        NumberCellType6.MaximumValue = 10000000
        NumberCellType6.MinimumValue = 0
        Me.sprdNikkei_Sheet1.Columns.Get(13).CellType = NumberCellType6
        Me.sprdNikkei_Sheet1.Columns.Get(13).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdNikkei_Sheet1.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdNikkei_Sheet1.Columns.Get(13).Label = "摘要コード"
        Me.sprdNikkei_Sheet1.Columns.Get(13).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(13).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdNikkei_Sheet1.Columns.Get(13).Width = 59.0!
        Me.sprdNikkei_Sheet1.Columns.Get(14).Label = "ロック行"
        Me.sprdNikkei_Sheet1.Columns.Get(14).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(14).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(14).Width = 38.0!
        Me.sprdNikkei_Sheet1.Columns.Get(15).Label = "LeaveCellフラグ"
        Me.sprdNikkei_Sheet1.Columns.Get(15).Locked = True
        Me.sprdNikkei_Sheet1.Columns.Get(15).TabStop = False
        Me.sprdNikkei_Sheet1.Columns.Get(15).Width = 46.0!
        Me.sprdNikkei_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.sprdNikkei_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.sprdNikkei_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdNikkei_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine()
        Me.sprdNikkei_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.sprdNikkei_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine()
        Me.sprdNikkei_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdNikkei_Sheet1.Rows.Default.Resizable = False
        Me.sprdNikkei_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmbNen
        '
        Me.cmbNen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNen.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbNen.FormattingEnabled = True
        Me.cmbNen.Items.AddRange(New Object() {"当年", "次年"})
        Me.cmbNen.Location = New System.Drawing.Point(77, 4)
        Me.cmbNen.Name = "cmbNen"
        Me.cmbNen.Size = New System.Drawing.Size(64, 21)
        Me.cmbNen.TabIndex = 0
        '
        'cmdConf
        '
        Me.cmdConf.Location = New System.Drawing.Point(652, 2)
        Me.cmdConf.Name = "cmdConf"
        Me.cmdConf.Size = New System.Drawing.Size(58, 24)
        Me.cmdConf.TabIndex = 6
        Me.cmdConf.Text = "確定"
        Me.cmdConf.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(-1, 75)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1005, 544)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.txtKajiSyouhi)
        Me.TabPage1.Controls.Add(Me.cmdDel)
        Me.TabPage1.Controls.Add(Me.lblSyutuGenkin)
        Me.TabPage1.Controls.Add(Me.lblNyuGenkin)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.lblKajiSyouhiMeisai)
        Me.TabPage1.Controls.Add(Me.cmbKajiSyouhi)
        Me.TabPage1.Controls.Add(Me.cmdNikkeiPrint)
        Me.TabPage1.Controls.Add(Me.lblKajiTitle)
        Me.TabPage1.Controls.Add(Me.lblHonGenkinZandaka)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.lblZenGenkinZandaka)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.sprdNikkei)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(997, 519)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "日計表"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtKajiSyouhi
        '
        Me.txtKajiSyouhi.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKajiSyouhi.Location = New System.Drawing.Point(785, 493)
        Me.txtKajiSyouhi.Name = "txtKajiSyouhi"
        Me.txtKajiSyouhi.Size = New System.Drawing.Size(81, 20)
        Me.txtKajiSyouhi.TabIndex = 14
        Me.txtKajiSyouhi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdDel
        '
        Me.cmdDel.Location = New System.Drawing.Point(854, 411)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(125, 35)
        Me.cmdDel.TabIndex = 9
        Me.cmdDel.Text = "一日分のデータ削除"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'lblSyutuGenkin
        '
        Me.lblSyutuGenkin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyutuGenkin.Location = New System.Drawing.Point(767, 9)
        Me.lblSyutuGenkin.Name = "lblSyutuGenkin"
        Me.lblSyutuGenkin.Size = New System.Drawing.Size(100, 21)
        Me.lblSyutuGenkin.TabIndex = 13
        Me.lblSyutuGenkin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSyutuGenkin.Visible = False
        '
        'lblNyuGenkin
        '
        Me.lblNyuGenkin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNyuGenkin.Location = New System.Drawing.Point(661, 8)
        Me.lblNyuGenkin.Name = "lblNyuGenkin"
        Me.lblNyuGenkin.Size = New System.Drawing.Size(100, 21)
        Me.lblNyuGenkin.TabIndex = 12
        Me.lblNyuGenkin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNyuGenkin.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(548, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 21)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "非表示分科目現金"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'lblKajiSyouhiMeisai
        '
        Me.lblKajiSyouhiMeisai.AutoSize = True
        Me.lblKajiSyouhiMeisai.Location = New System.Drawing.Point(567, 497)
        Me.lblKajiSyouhiMeisai.Name = "lblKajiSyouhiMeisai"
        Me.lblKajiSyouhiMeisai.Size = New System.Drawing.Size(103, 12)
        Me.lblKajiSyouhiMeisai.TabIndex = 10
        Me.lblKajiSyouhiMeisai.Text = "lblKajiSyouhiMeisai"
        Me.lblKajiSyouhiMeisai.Visible = False
        '
        'cmbKajiSyouhi
        '
        Me.cmbKajiSyouhi.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKajiSyouhi.FormattingEnabled = True
        Me.cmbKajiSyouhi.Location = New System.Drawing.Point(890, 492)
        Me.cmbKajiSyouhi.Name = "cmbKajiSyouhi"
        Me.cmbKajiSyouhi.Size = New System.Drawing.Size(96, 21)
        Me.cmbKajiSyouhi.TabIndex = 9
        '
        'cmdNikkeiPrint
        '
        Me.cmdNikkeiPrint.Location = New System.Drawing.Point(854, 356)
        Me.cmdNikkeiPrint.Name = "cmdNikkeiPrint"
        Me.cmdNikkeiPrint.Size = New System.Drawing.Size(125, 35)
        Me.cmdNikkeiPrint.TabIndex = 7
        Me.cmdNikkeiPrint.Text = "印刷プレビュー"
        Me.cmdNikkeiPrint.UseVisualStyleBackColor = True
        '
        'lblKajiTitle
        '
        Me.lblKajiTitle.BackColor = System.Drawing.Color.Teal
        Me.lblKajiTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKajiTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKajiTitle.ForeColor = System.Drawing.Color.White
        Me.lblKajiTitle.Location = New System.Drawing.Point(688, 491)
        Me.lblKajiTitle.Name = "lblKajiTitle"
        Me.lblKajiTitle.Size = New System.Drawing.Size(90, 21)
        Me.lblKajiTitle.TabIndex = 7
        Me.lblKajiTitle.Text = "家事消費"
        Me.lblKajiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHonGenkinZandaka
        '
        Me.lblHonGenkinZandaka.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHonGenkinZandaka.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHonGenkinZandaka.Location = New System.Drawing.Point(168, 488)
        Me.lblHonGenkinZandaka.Name = "lblHonGenkinZandaka"
        Me.lblHonGenkinZandaka.Size = New System.Drawing.Size(100, 21)
        Me.lblHonGenkinZandaka.TabIndex = 6
        Me.lblHonGenkinZandaka.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Teal
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(72, 488)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 21)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "本日現金残高"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZenGenkinZandaka
        '
        Me.lblZenGenkinZandaka.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZenGenkinZandaka.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZenGenkinZandaka.Location = New System.Drawing.Point(171, 7)
        Me.lblZenGenkinZandaka.Name = "lblZenGenkinZandaka"
        Me.lblZenGenkinZandaka.Size = New System.Drawing.Size(100, 21)
        Me.lblZenGenkinZandaka.TabIndex = 3
        Me.lblZenGenkinZandaka.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Teal
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(75, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 21)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "前日現金残高"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.cmdPrintFurikae)
        Me.TabPage2.Controls.Add(Me.cmdSortClr)
        Me.TabPage2.Controls.Add(Me.cmdSort)
        Me.TabPage2.Controls.Add(Me.chkDispCommad)
        Me.TabPage2.Controls.Add(Me.cmdDelRow)
        Me.TabPage2.Controls.Add(Me.sprdFurikae)
        Me.TabPage2.Controls.Add(Me.cmdKensaku)
        Me.TabPage2.Controls.Add(Me.cmdCommandTouroku)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(997, 519)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "振替伝票"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdPrintFurikae
        '
        Me.cmdPrintFurikae.Location = New System.Drawing.Point(909, 378)
        Me.cmdPrintFurikae.Name = "cmdPrintFurikae"
        Me.cmdPrintFurikae.Size = New System.Drawing.Size(83, 35)
        Me.cmdPrintFurikae.TabIndex = 17
        Me.cmdPrintFurikae.Text = "印刷プレビュー"
        Me.cmdPrintFurikae.UseVisualStyleBackColor = True
        '
        'cmdSortClr
        '
        Me.cmdSortClr.Location = New System.Drawing.Point(918, 152)
        Me.cmdSortClr.Name = "cmdSortClr"
        Me.cmdSortClr.Size = New System.Drawing.Size(69, 36)
        Me.cmdSortClr.TabIndex = 16
        Me.cmdSortClr.Text = "ソートクリア"
        Me.cmdSortClr.UseVisualStyleBackColor = True
        Me.cmdSortClr.Visible = False
        '
        'cmdSort
        '
        Me.cmdSort.Location = New System.Drawing.Point(918, 110)
        Me.cmdSort.Name = "cmdSort"
        Me.cmdSort.Size = New System.Drawing.Size(69, 36)
        Me.cmdSort.TabIndex = 15
        Me.cmdSort.Text = "並べ替え"
        Me.cmdSort.UseVisualStyleBackColor = True
        Me.cmdSort.Visible = False
        '
        'chkDispCommad
        '
        Me.chkDispCommad.Checked = True
        Me.chkDispCommad.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDispCommad.Location = New System.Drawing.Point(910, 475)
        Me.chkDispCommad.Name = "chkDispCommad"
        Me.chkDispCommad.Size = New System.Drawing.Size(82, 30)
        Me.chkDispCommad.TabIndex = 13
        Me.chkDispCommad.Text = "コマンド欄の表示"
        Me.chkDispCommad.UseVisualStyleBackColor = True
        '
        'cmdDelRow
        '
        Me.cmdDelRow.Location = New System.Drawing.Point(912, 16)
        Me.cmdDelRow.Name = "cmdDelRow"
        Me.cmdDelRow.Size = New System.Drawing.Size(75, 35)
        Me.cmdDelRow.TabIndex = 12
        Me.cmdDelRow.Text = "行削除"
        Me.cmdDelRow.UseVisualStyleBackColor = True
        '
        'sprdFurikae
        '
        Me.sprdFurikae.AccessibleDescription = "sprdFurikae, Sheet1, Row 0, Column 0, "
        Me.sprdFurikae.BackColor = System.Drawing.Color.Transparent
        Me.sprdFurikae.EditModeReplace = True
        Me.sprdFurikae.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.sprdFurikae.Location = New System.Drawing.Point(6, 6)
        Me.sprdFurikae.Name = "sprdFurikae"
        Me.sprdFurikae.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdFurikae.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdFurikae_Sheet1})
        Me.sprdFurikae.Size = New System.Drawing.Size(900, 503)
        Me.sprdFurikae.TabIndex = 0
        '
        'sprdFurikae_Sheet1
        '
        Me.sprdFurikae_Sheet1.Reset()
        Me.sprdFurikae_Sheet1.SheetName = "Sheet1"
        ' Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdFurikae_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdFurikae_Sheet1.ColumnCount = 16
        Me.sprdFurikae_Sheet1.AllowNoteEdit = True
        Me.sprdFurikae_Sheet1.Cells.Get(0, 2).CellType = TextCellType3
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "月日"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "金額"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 2).ForeColor = System.Drawing.Color.SlateGray
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "コマンド"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "コード"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "借方科目"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "コード"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "貸方科目"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "摘要"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "入出力区分"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "相手先コード"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "税区分コード"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "税区分"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "摘要コード"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "LeaveCellフラグ"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "日付"
        Me.sprdFurikae_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "伝票シリアル番号"
        MaskCellType1.Mask = "##/##"
        Me.sprdFurikae_Sheet1.Columns.Get(0).CellType = MaskCellType1
        Me.sprdFurikae_Sheet1.Columns.Get(0).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(0).Label = "月日"
        Me.sprdFurikae_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(0).Width = 50.0!
        NumberCellType7.DecimalPlaces = 0
        NumberCellType7.MaximumValue = 999999999
        NumberCellType7.MinimumValue = 0
        NumberCellType7.Separator = ","
        NumberCellType7.ShowSeparator = True
        Me.sprdFurikae_Sheet1.Columns.Get(1).CellType = NumberCellType7
        Me.sprdFurikae_Sheet1.Columns.Get(1).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdFurikae_Sheet1.Columns.Get(1).Label = "金額"
        Me.sprdFurikae_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(1).Width = 80.0!
        Me.sprdFurikae_Sheet1.Columns.Get(2).BackColor = System.Drawing.Color.White
        TextCellType4.MaxLength = 20
        Me.sprdFurikae_Sheet1.Columns.Get(2).CellType = TextCellType4
        Me.sprdFurikae_Sheet1.Columns.Get(2).ForeColor = System.Drawing.Color.SlateGray
        Me.sprdFurikae_Sheet1.Columns.Get(2).Label = "コマンド"
        Me.sprdFurikae_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(2).Width = 98.0!
        TextCellType5.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME
        TextCellType5.MaxLength = 4
        Me.sprdFurikae_Sheet1.Columns.Get(3).CellType = TextCellType5
        Me.sprdFurikae_Sheet1.Columns.Get(3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(3).Label = "コード"
        Me.sprdFurikae_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(3).Width = 50.0!
        Me.sprdFurikae_Sheet1.Columns.Get(4).Border = BevelBorder2
        Me.sprdFurikae_Sheet1.Columns.Get(4).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdFurikae_Sheet1.Columns.Get(4).Label = "借方科目"
        Me.sprdFurikae_Sheet1.Columns.Get(4).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(4).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(4).Width = 135.0!
        TextCellType6.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME
        TextCellType6.MaxLength = 4
        Me.sprdFurikae_Sheet1.Columns.Get(5).CellType = TextCellType6
        Me.sprdFurikae_Sheet1.Columns.Get(5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(5).Label = "コード"
        Me.sprdFurikae_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(5).Width = 50.0!
        Me.sprdFurikae_Sheet1.Columns.Get(6).Border = BevelBorder3
        Me.sprdFurikae_Sheet1.Columns.Get(6).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdFurikae_Sheet1.Columns.Get(6).Label = "貸方科目"
        Me.sprdFurikae_Sheet1.Columns.Get(6).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(6).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(6).Width = 135.0!
        TextCellType7.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.KKana
        TextCellType7.MaxLength = 20
        Me.sprdFurikae_Sheet1.Columns.Get(7).CellType = TextCellType7
        Me.sprdFurikae_Sheet1.Columns.Get(7).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdFurikae_Sheet1.Columns.Get(7).Label = "摘要"
        Me.sprdFurikae_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(7).Width = 229.0!
        Me.sprdFurikae_Sheet1.Columns.Get(8).CellType = TextCellType8
        Me.sprdFurikae_Sheet1.Columns.Get(8).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(8).Label = "入出力区分"
        Me.sprdFurikae_Sheet1.Columns.Get(8).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(8).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType8.DecimalPlaces = 0
        NumberCellType8.MaximumValue = 10000000
        NumberCellType8.MinimumValue = 0
        Me.sprdFurikae_Sheet1.Columns.Get(9).CellType = NumberCellType8
        Me.sprdFurikae_Sheet1.Columns.Get(9).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(9).Label = "相手先コード"
        Me.sprdFurikae_Sheet1.Columns.Get(9).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(9).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType9.DecimalPlaces = 0
        NumberCellType9.MaximumValue = 10000000
        NumberCellType9.MinimumValue = 0
        Me.sprdFurikae_Sheet1.Columns.Get(10).CellType = NumberCellType9
        Me.sprdFurikae_Sheet1.Columns.Get(10).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(10).Label = "税区分コード"
        Me.sprdFurikae_Sheet1.Columns.Get(10).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(10).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdFurikae_Sheet1.Columns.Get(11).CellType = TextCellType9
        Me.sprdFurikae_Sheet1.Columns.Get(11).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(11).Label = "税区分"
        Me.sprdFurikae_Sheet1.Columns.Get(11).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(11).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType10.DecimalPlaces = 0
        NumberCellType10.MaximumValue = 10000000
        NumberCellType10.MinimumValue = 0
        Me.sprdFurikae_Sheet1.Columns.Get(12).CellType = NumberCellType10
        Me.sprdFurikae_Sheet1.Columns.Get(12).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdFurikae_Sheet1.Columns.Get(12).Label = "摘要コード"
        Me.sprdFurikae_Sheet1.Columns.Get(12).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(12).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType11.DecimalPlaces = 0
        NumberCellType11.MaximumValue = 1
        NumberCellType11.MinimumValue = -1
        Me.sprdFurikae_Sheet1.Columns.Get(13).CellType = NumberCellType11
        Me.sprdFurikae_Sheet1.Columns.Get(13).Label = "LeaveCellフラグ"
        Me.sprdFurikae_Sheet1.Columns.Get(13).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(13).TabStop = False
        Me.sprdFurikae_Sheet1.Columns.Get(14).CellType = TextCellType10
        Me.sprdFurikae_Sheet1.Columns.Get(14).Label = "日付"
        Me.sprdFurikae_Sheet1.Columns.Get(14).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(14).TabStop = False
        NumberCellType12.DecimalPlaces = 0
        NumberCellType12.MaximumValue = 999999999
        NumberCellType12.MinimumValue = 0
        Me.sprdFurikae_Sheet1.Columns.Get(15).CellType = NumberCellType12
        Me.sprdFurikae_Sheet1.Columns.Get(15).Label = "伝票シリアル番号"
        Me.sprdFurikae_Sheet1.Columns.Get(15).Locked = True
        Me.sprdFurikae_Sheet1.Columns.Get(15).TabStop = False
        Me.sprdFurikae_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.sprdFurikae_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.sprdFurikae_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdFurikae_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.sprdFurikae_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdFurikae_Sheet1.Rows.Default.Resizable = False
        Me.sprdFurikae_Sheet1.SelectionForeColor = System.Drawing.Color.Silver
        Me.sprdFurikae_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdKensaku
        '
        Me.cmdKensaku.Location = New System.Drawing.Point(909, 317)
        Me.cmdKensaku.Name = "cmdKensaku"
        Me.cmdKensaku.Size = New System.Drawing.Size(83, 35)
        Me.cmdKensaku.TabIndex = 8
        Me.cmdKensaku.Text = "検索"
        Me.cmdKensaku.UseVisualStyleBackColor = True
        '
        'cmdCommandTouroku
        '
        Me.cmdCommandTouroku.Location = New System.Drawing.Point(909, 434)
        Me.cmdCommandTouroku.Name = "cmdCommandTouroku"
        Me.cmdCommandTouroku.Size = New System.Drawing.Size(83, 35)
        Me.cmdCommandTouroku.TabIndex = 11
        Me.cmdCommandTouroku.Text = "コマンド登録"
        Me.cmdCommandTouroku.UseVisualStyleBackColor = True
        '
        'pnlKamokuItiran
        '
        Me.pnlKamokuItiran.BackColor = System.Drawing.Color.Teal
        Me.pnlKamokuItiran.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKamokuItiran.Controls.Add(Me.cmdCloseItiran)
        Me.pnlKamokuItiran.Controls.Add(Me.sprdKamokuItiran)
        Me.pnlKamokuItiran.Location = New System.Drawing.Point(783, 23)
        Me.pnlKamokuItiran.Name = "pnlKamokuItiran"
        Me.pnlKamokuItiran.Size = New System.Drawing.Size(1419, 221)
        Me.pnlKamokuItiran.TabIndex = 10
        '
        'cmdCloseItiran
        '
        Me.cmdCloseItiran.BackColor = System.Drawing.Color.Crimson
        Me.cmdCloseItiran.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdCloseItiran.ForeColor = System.Drawing.Color.White
        Me.cmdCloseItiran.Location = New System.Drawing.Point(972, 3)
        Me.cmdCloseItiran.Name = "cmdCloseItiran"
        Me.cmdCloseItiran.Size = New System.Drawing.Size(28, 28)
        Me.cmdCloseItiran.TabIndex = 1
        Me.cmdCloseItiran.Text = "×"
        Me.cmdCloseItiran.UseVisualStyleBackColor = False
        '
        'sprdKamokuItiran
        '
        Me.sprdKamokuItiran.AccessibleDescription = "sprdKamokuItiran, Sheet1, Row 0, Column 0, "
        Me.sprdKamokuItiran.BackColor = System.Drawing.Color.Teal
        Me.sprdKamokuItiran.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprdKamokuItiran.Location = New System.Drawing.Point(5, 3)
        Me.sprdKamokuItiran.Name = "sprdKamokuItiran"
        Me.sprdKamokuItiran.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdKamokuItiran.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdKamokuItiran_Sheet1})
        Me.sprdKamokuItiran.Size = New System.Drawing.Size(967, 205)
        Me.sprdKamokuItiran.TabIndex = 0
        Me.sprdKamokuItiran.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprdKamokuItiran_Sheet1
        '
        Me.sprdKamokuItiran_Sheet1.Reset()
        Me.sprdKamokuItiran_Sheet1.SheetName = "Sheet1"
        ' Formulas and custom names must be loaded with R1C1 reference style
        Me.sprdKamokuItiran_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdKamokuItiran_Sheet1.ColumnCount = 10
        Me.sprdKamokuItiran_Sheet1.AllowNoteEdit = True
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Visible = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(0).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(2).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(3).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(4).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(5).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(6).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(7).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(8).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(9).Width = 120.0!
        Me.sprdKamokuItiran_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Me.sprdKamokuItiran_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdKamokuItiran_Sheet1.RowHeader.Visible = False
        Me.sprdKamokuItiran_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cmdCommandList
        '
        Me.cmdCommandList.Location = New System.Drawing.Point(796, 16)
        Me.cmdCommandList.Name = "cmdCommandList"
        Me.cmdCommandList.Size = New System.Drawing.Size(75, 35)
        Me.cmdCommandList.TabIndex = 14
        Me.cmdCommandList.Text = "コマンド一覧"
        Me.cmdCommandList.UseVisualStyleBackColor = True
        Me.cmdCommandList.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "会員No"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(453, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "種別"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(638, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "消費税"
        '
        'lblSyougou
        '
        Me.lblSyougou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyougou.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyougou.Location = New System.Drawing.Point(244, 34)
        Me.lblSyougou.Name = "lblSyougou"
        Me.lblSyougou.Size = New System.Drawing.Size(187, 21)
        Me.lblSyougou.TabIndex = 8
        Me.lblSyougou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZeikubun
        '
        Me.lblZeikubun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeikubun.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZeikubun.Location = New System.Drawing.Point(685, 34)
        Me.lblZeikubun.Name = "lblZeikubun"
        Me.lblZeikubun.Size = New System.Drawing.Size(64, 21)
        Me.lblZeikubun.TabIndex = 0
        Me.lblZeikubun.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOut
        '
        Me.lblOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOut.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOut.Location = New System.Drawing.Point(557, 34)
        Me.lblOut.Name = "lblOut"
        Me.lblOut.Size = New System.Drawing.Size(64, 21)
        Me.lblOut.TabIndex = 6
        Me.lblOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiv
        '
        Me.lblDiv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiv.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDiv.Location = New System.Drawing.Point(488, 34)
        Me.lblDiv.Name = "lblDiv"
        Me.lblDiv.Size = New System.Drawing.Size(63, 21)
        Me.lblDiv.TabIndex = 5
        Me.lblDiv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKaiinnSimei
        '
        Me.lblKaiinnSimei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKaiinnSimei.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaiinnSimei.Location = New System.Drawing.Point(124, 34)
        Me.lblKaiinnSimei.Name = "lblKaiinnSimei"
        Me.lblKaiinnSimei.Size = New System.Drawing.Size(114, 21)
        Me.lblKaiinnSimei.TabIndex = 3
        Me.lblKaiinnSimei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKaiinnNo
        '
        Me.lblKaiinnNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKaiinnNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaiinnNo.Location = New System.Drawing.Point(74, 34)
        Me.lblKaiinnNo.Name = "lblKaiinnNo"
        Me.lblKaiinnNo.Size = New System.Drawing.Size(48, 21)
        Me.lblKaiinnNo.TabIndex = 2
        Me.lblKaiinnNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.lblSyougou)
        Me.Panel2.Controls.Add(Me.lblZeikubun)
        Me.Panel2.Controls.Add(Me.txtDenpyouTukihi)
        Me.Panel2.Controls.Add(Me.lblOut)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.lblDiv)
        Me.Panel2.Controls.Add(Me.lblNen)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.cmbHyoujiHani)
        Me.Panel2.Controls.Add(Me.lblKaiinnSimei)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.cmdConf)
        Me.Panel2.Controls.Add(Me.lblKaiinnNo)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.cmbNen)
        Me.Panel2.Controls.Add(Me.txtSNo)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(773, 66)
        Me.Panel2.TabIndex = 0
        '
        'txtDenpyouTukihi
        '
        Me.txtDenpyouTukihi.BackColor = System.Drawing.Color.White
        Me.txtDenpyouTukihi.Location = New System.Drawing.Point(370, 5)
        Me.txtDenpyouTukihi.Name = "txtDenpyouTukihi"
        Me.txtDenpyouTukihi.Size = New System.Drawing.Size(48, 19)
        Me.txtDenpyouTukihi.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Location = New System.Drawing.Point(316, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "伝票月日"
        '
        'lblNen
        '
        Me.lblNen.BackColor = System.Drawing.SystemColors.Control
        Me.lblNen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNen.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNen.Location = New System.Drawing.Point(147, 4)
        Me.lblNen.Name = "lblNen"
        Me.lblNen.Size = New System.Drawing.Size(48, 21)
        Me.lblNen.TabIndex = 9
        Me.lblNen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(61, 4)
        '
        'cmdUp
        '
        Me.cmdUp.Location = New System.Drawing.Point(796, 626)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(105, 35)
        Me.cmdUp.TabIndex = 4
        Me.cmdUp.Text = "保存"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Location = New System.Drawing.Point(907, 625)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(105, 35)
        Me.cmdEnd.TabIndex = 5
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdListDisp
        '
        Me.cmdListDisp.Location = New System.Drawing.Point(895, 16)
        Me.cmdListDisp.Name = "cmdListDisp"
        Me.cmdListDisp.Size = New System.Drawing.Size(105, 35)
        Me.cmdListDisp.TabIndex = 6
        Me.cmdListDisp.Text = "科目一覧表示"
        Me.cmdListDisp.UseVisualStyleBackColor = True
        '
        'FrmJ300
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1016, 696)
        Me.Controls.Add(Me.pnlKamokuItiran)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdCommandList)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmdListDisp)
        Me.KeyPreview = True
        Me.Name = "FrmJ300"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.sprdNikkei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdNikkei_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.sprdFurikae, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdFurikae_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKamokuItiran.ResumeLayout(False)
        CType(Me.sprdKamokuItiran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdKamokuItiran_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputMoto
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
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
        Dim MaskCellType1 As FarPoint.Win.Spread.CellType.MaskCellType = New FarPoint.Win.Spread.CellType.MaskCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim BevelBorder1 As FarPoint.Win.BevelBorder = New FarPoint.Win.BevelBorder(FarPoint.Win.BevelBorderType.Lowered)
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmbKamoku = New System.Windows.Forms.ComboBox
        Me.lblMKamokuCD = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSyuuryouTukihi = New System.Windows.Forms.TextBox
        Me.txtKaisiTukihi = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSyougou = New System.Windows.Forms.Label
        Me.lblZeikubun = New System.Windows.Forms.Label
        Me.lblOut = New System.Windows.Forms.Label
        Me.lblDiv = New System.Windows.Forms.Label
        Me.lblNen = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblKaiinnSimei = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdConf = New System.Windows.Forms.Button
        Me.lblKaiinnNo = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbNen = New System.Windows.Forms.ComboBox
        Me.txtSNo = New System.Windows.Forms.TextBox
        Me.cmbAiteCD = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.sprdMoto = New FarPoint.Win.Spread.FpSpread
        Me.sprdMoto_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblZenjituZandaka = New System.Windows.Forms.Label
        Me.lblRecCount = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.cmdZeikbunUp = New System.Windows.Forms.Button
        Me.pnlAite = New System.Windows.Forms.Panel
        Me.cmdCancelAite = New System.Windows.Forms.Button
        Me.cmdConfAite = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        CType(Me.sprdMoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdMoto_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAite.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.cmbKamoku)
        Me.Panel2.Controls.Add(Me.lblMKamokuCD)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.txtSyuuryouTukihi)
        Me.Panel2.Controls.Add(Me.txtKaisiTukihi)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblSyougou)
        Me.Panel2.Controls.Add(Me.lblZeikubun)
        Me.Panel2.Controls.Add(Me.lblOut)
        Me.Panel2.Controls.Add(Me.lblDiv)
        Me.Panel2.Controls.Add(Me.lblNen)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.lblKaiinnSimei)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.cmdConf)
        Me.Panel2.Controls.Add(Me.lblKaiinnNo)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.cmbNen)
        Me.Panel2.Controls.Add(Me.txtSNo)
        Me.Panel2.Location = New System.Drawing.Point(1, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1003, 92)
        Me.Panel2.TabIndex = 0
        '
        'cmbKamoku
        '
        Me.cmbKamoku.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbKamoku.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbKamoku.DropDownHeight = 300
        Me.cmbKamoku.FormattingEnabled = True
        Me.cmbKamoku.IntegralHeight = False
        Me.cmbKamoku.Location = New System.Drawing.Point(582, 7)
        Me.cmbKamoku.Name = "cmbKamoku"
        Me.cmbKamoku.Size = New System.Drawing.Size(193, 20)
        Me.cmbKamoku.TabIndex = 10
        '
        'lblMKamokuCD
        '
        Me.lblMKamokuCD.AutoSize = True
        Me.lblMKamokuCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMKamokuCD.Location = New System.Drawing.Point(563, 30)
        Me.lblMKamokuCD.Name = "lblMKamokuCD"
        Me.lblMKamokuCD.Size = New System.Drawing.Size(161, 14)
        Me.lblMKamokuCD.TabIndex = 25
        Me.lblMKamokuCD.Text = "lblMKamokuCD(4桁科目コード)"
        Me.lblMKamokuCD.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(890, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(85, 33)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "科目コードの選択へ戻る"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Location = New System.Drawing.Point(520, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "科目コード"
        '
        'txtSyuuryouTukihi
        '
        Me.txtSyuuryouTukihi.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSyuuryouTukihi.Location = New System.Drawing.Point(443, 6)
        Me.txtSyuuryouTukihi.Name = "txtSyuuryouTukihi"
        Me.txtSyuuryouTukihi.Size = New System.Drawing.Size(50, 20)
        Me.txtSyuuryouTukihi.TabIndex = 8
        Me.txtSyuuryouTukihi.Text = "1"
        Me.txtSyuuryouTukihi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtKaisiTukihi
        '
        Me.txtKaisiTukihi.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisiTukihi.Location = New System.Drawing.Point(326, 7)
        Me.txtKaisiTukihi.Name = "txtKaisiTukihi"
        Me.txtKaisiTukihi.Size = New System.Drawing.Size(48, 20)
        Me.txtKaisiTukihi.TabIndex = 6
        Me.txtKaisiTukihi.Text = "1"
        Me.txtKaisiTukihi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Location = New System.Drawing.Point(389, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "終了月日"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(271, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "開始月日"
        '
        'lblSyougou
        '
        Me.lblSyougou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyougou.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyougou.Location = New System.Drawing.Point(243, 56)
        Me.lblSyougou.Name = "lblSyougou"
        Me.lblSyougou.Size = New System.Drawing.Size(187, 21)
        Me.lblSyougou.TabIndex = 19
        Me.lblSyougou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZeikubun
        '
        Me.lblZeikubun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeikubun.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZeikubun.Location = New System.Drawing.Point(683, 56)
        Me.lblZeikubun.Name = "lblZeikubun"
        Me.lblZeikubun.Size = New System.Drawing.Size(64, 21)
        Me.lblZeikubun.TabIndex = 24
        Me.lblZeikubun.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOut
        '
        Me.lblOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOut.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOut.Location = New System.Drawing.Point(559, 56)
        Me.lblOut.Name = "lblOut"
        Me.lblOut.Size = New System.Drawing.Size(64, 21)
        Me.lblOut.TabIndex = 22
        Me.lblOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiv
        '
        Me.lblDiv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiv.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDiv.Location = New System.Drawing.Point(480, 57)
        Me.lblDiv.Name = "lblDiv"
        Me.lblDiv.Size = New System.Drawing.Size(73, 21)
        Me.lblDiv.TabIndex = 21
        Me.lblDiv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNen
        '
        Me.lblNen.BackColor = System.Drawing.SystemColors.Control
        Me.lblNen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNen.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNen.Location = New System.Drawing.Point(146, 8)
        Me.lblNen.Name = "lblNen"
        Me.lblNen.Size = New System.Drawing.Size(48, 21)
        Me.lblNen.TabIndex = 2
        Me.lblNen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(445, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "種別"
        '
        'lblKaiinnSimei
        '
        Me.lblKaiinnSimei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKaiinnSimei.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaiinnSimei.Location = New System.Drawing.Point(122, 56)
        Me.lblKaiinnSimei.Name = "lblKaiinnSimei"
        Me.lblKaiinnSimei.Size = New System.Drawing.Size(114, 21)
        Me.lblKaiinnSimei.TabIndex = 18
        Me.lblKaiinnSimei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(17, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "対象年度"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(636, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "消費税"
        '
        'cmdConf
        '
        Me.cmdConf.Location = New System.Drawing.Point(804, 3)
        Me.cmdConf.Name = "cmdConf"
        Me.cmdConf.Size = New System.Drawing.Size(80, 33)
        Me.cmdConf.TabIndex = 11
        Me.cmdConf.Text = "確定"
        Me.cmdConf.UseVisualStyleBackColor = True
        '
        'lblKaiinnNo
        '
        Me.lblKaiinnNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKaiinnNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaiinnNo.Location = New System.Drawing.Point(72, 56)
        Me.lblKaiinnNo.Name = "lblKaiinnNo"
        Me.lblKaiinnNo.Size = New System.Drawing.Size(48, 21)
        Me.lblKaiinnNo.TabIndex = 17
        Me.lblKaiinnNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(199, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "枝番"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "会員No"
        '
        'cmbNen
        '
        Me.cmbNen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNen.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbNen.FormattingEnabled = True
        Me.cmbNen.Items.AddRange(New Object() {"当年", "次年"})
        Me.cmbNen.Location = New System.Drawing.Point(76, 8)
        Me.cmbNen.Name = "cmbNen"
        Me.cmbNen.Size = New System.Drawing.Size(64, 21)
        Me.cmbNen.TabIndex = 1
        '
        'txtSNo
        '
        Me.txtSNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSNo.Location = New System.Drawing.Point(230, 6)
        Me.txtSNo.Name = "txtSNo"
        Me.txtSNo.Size = New System.Drawing.Size(28, 20)
        Me.txtSNo.TabIndex = 4
        Me.txtSNo.Text = "1"
        Me.txtSNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbAiteCD
        '
        Me.cmbAiteCD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbAiteCD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbAiteCD.DropDownHeight = 300
        Me.cmbAiteCD.FormattingEnabled = True
        Me.cmbAiteCD.IntegralHeight = False
        Me.cmbAiteCD.Location = New System.Drawing.Point(100, 13)
        Me.cmbAiteCD.Name = "cmbAiteCD"
        Me.cmbAiteCD.Size = New System.Drawing.Size(204, 20)
        Me.cmbAiteCD.TabIndex = 27
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Location = New System.Drawing.Point(12, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 12)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "相手先コード"
        '
        'sprdMoto
        '
        Me.sprdMoto.AccessibleDescription = "sprdMoto, Sheet1, Row 0, Column 0, "
        Me.sprdMoto.BackColor = System.Drawing.Color.Transparent
        Me.sprdMoto.EditModeReplace = True
        Me.sprdMoto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.sprdMoto.Location = New System.Drawing.Point(22, 198)
        Me.sprdMoto.Name = "sprdMoto"
        Me.sprdMoto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdMoto.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdMoto_Sheet1})
        Me.sprdMoto.Size = New System.Drawing.Size(966, 445)
        Me.sprdMoto.TabIndex = 2
        '
        'sprdMoto_Sheet1
        '
        Me.sprdMoto_Sheet1.Reset()
        Me.sprdMoto_Sheet1.SheetName = "Sheet1"
        '並べ替え、フィルタ、グループ化、を使用するとエラーが発生する場合があります。
        '解除するには
        '1) すべてのデータを表示します。
        '2) ファイル メニューの [保存] を選択します。
        '3) ウィンドウのタイトル バーで、[フィルタの解除] ボタンが使用不能になっていることを確認します。
        '4) ファイルを保存します。
        Me.sprdMoto_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdMoto_Sheet1.ColumnCount = 15
        Me.sprdMoto_Sheet1.AllowNoteEdit = True
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "月日"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "コード"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "相手科目"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "金額（借方）"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "金額（貸方）"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "摘要"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "相手先コード"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "残高"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "税区分コード"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "税区分"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "摘要コード"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "入出力区分"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "日付"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "伝票シリアル番号"
        Me.sprdMoto_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "LeaveCellフラグ"
        Me.sprdMoto_Sheet1.ColumnHeader.Rows.Get(0).Height = 28.0!
        MaskCellType1.Mask = "##/##"
        Me.sprdMoto_Sheet1.Columns.Get(0).CellType = MaskCellType1
        Me.sprdMoto_Sheet1.Columns.Get(0).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(0).Label = "月日"
        Me.sprdMoto_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(0).Width = 50.0!
        TextCellType1.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.Numeric
        TextCellType1.MaxLength = 4
        Me.sprdMoto_Sheet1.Columns.Get(1).CellType = TextCellType1
        Me.sprdMoto_Sheet1.Columns.Get(1).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(1).Label = "コード"
        Me.sprdMoto_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(1).Width = 50.0!
        Me.sprdMoto_Sheet1.Columns.Get(2).Border = BevelBorder1
        Me.sprdMoto_Sheet1.Columns.Get(2).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdMoto_Sheet1.Columns.Get(2).Label = "相手科目"
        Me.sprdMoto_Sheet1.Columns.Get(2).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(2).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(2).Width = 135.0!
        NumberCellType1.DecimalPlaces = 0
        NumberCellType1.MaximumValue = 999999999.0R
        NumberCellType1.MinimumValue = 0.0R
        NumberCellType1.Separator = ","
        NumberCellType1.ShowSeparator = True
        Me.sprdMoto_Sheet1.Columns.Get(3).CellType = NumberCellType1
        Me.sprdMoto_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdMoto_Sheet1.Columns.Get(3).Label = "金額（借方）"
        Me.sprdMoto_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(3).Width = 80.0!
        NumberCellType2.DecimalPlaces = 0
        NumberCellType2.MaximumValue = 999999999.0R
        NumberCellType2.MinimumValue = 0.0R
        NumberCellType2.Separator = ","
        NumberCellType2.ShowSeparator = True
        Me.sprdMoto_Sheet1.Columns.Get(4).CellType = NumberCellType2
        Me.sprdMoto_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.sprdMoto_Sheet1.Columns.Get(4).Label = "金額（貸方）"
        Me.sprdMoto_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(4).Width = 80.0!
        TextCellType2.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.DBCSRestriction
        TextCellType2.MaxLength = 20
        Me.sprdMoto_Sheet1.Columns.Get(5).CellType = TextCellType2
        Me.sprdMoto_Sheet1.Columns.Get(5).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.sprdMoto_Sheet1.Columns.Get(5).Label = "摘要"
        Me.sprdMoto_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(5).Width = 229.0!
        NumberCellType3.DecimalPlaces = 0
        NumberCellType3.MaximumValue = 10000000.0R
        NumberCellType3.MinimumValue = 0.0R
        Me.sprdMoto_Sheet1.Columns.Get(6).CellType = NumberCellType3
        Me.sprdMoto_Sheet1.Columns.Get(6).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(6).Label = "相手先コード"
        Me.sprdMoto_Sheet1.Columns.Get(6).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(6).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType4.DecimalPlaces = 0
        NumberCellType4.MaximumValue = 999999999.0R
        NumberCellType4.MinimumValue = -999999999.0R
        NumberCellType4.Separator = ","
        NumberCellType4.ShowSeparator = True
        Me.sprdMoto_Sheet1.Columns.Get(7).CellType = NumberCellType4
        Me.sprdMoto_Sheet1.Columns.Get(7).Label = "残高"
        Me.sprdMoto_Sheet1.Columns.Get(7).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(7).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(7).Width = 80.0!
        NumberCellType5.DecimalPlaces = 0
        NumberCellType5.MaximumValue = 10000000.0R
        NumberCellType5.MinimumValue = 0.0R
        Me.sprdMoto_Sheet1.Columns.Get(8).CellType = NumberCellType5
        Me.sprdMoto_Sheet1.Columns.Get(8).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(8).Label = "税区分コード"
        Me.sprdMoto_Sheet1.Columns.Get(8).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(8).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(9).CellType = TextCellType3
        Me.sprdMoto_Sheet1.Columns.Get(9).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(9).Label = "税区分"
        Me.sprdMoto_Sheet1.Columns.Get(9).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(9).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType6.DecimalPlaces = 0
        NumberCellType6.MaximumValue = 10000000.0R
        NumberCellType6.MinimumValue = 0.0R
        Me.sprdMoto_Sheet1.Columns.Get(10).CellType = NumberCellType6
        Me.sprdMoto_Sheet1.Columns.Get(10).Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.sprdMoto_Sheet1.Columns.Get(10).Label = "摘要コード"
        Me.sprdMoto_Sheet1.Columns.Get(10).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(10).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(11).CellType = TextCellType4
        Me.sprdMoto_Sheet1.Columns.Get(11).Label = "入出力区分"
        Me.sprdMoto_Sheet1.Columns.Get(11).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(11).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdMoto_Sheet1.Columns.Get(12).CellType = TextCellType5
        Me.sprdMoto_Sheet1.Columns.Get(12).Label = "日付"
        Me.sprdMoto_Sheet1.Columns.Get(12).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(12).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType7.DecimalPlaces = 0
        NumberCellType7.MaximumValue = 10000000.0R
        NumberCellType7.MinimumValue = 0.0R
        Me.sprdMoto_Sheet1.Columns.Get(13).CellType = NumberCellType7
        Me.sprdMoto_Sheet1.Columns.Get(13).Label = "伝票シリアル番号"
        Me.sprdMoto_Sheet1.Columns.Get(13).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(13).TabStop = False
        Me.sprdMoto_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NumberCellType8.DecimalPlaces = 0
        NumberCellType8.MaximumValue = 1.0R
        NumberCellType8.MinimumValue = -1.0R
        Me.sprdMoto_Sheet1.Columns.Get(14).CellType = NumberCellType8
        Me.sprdMoto_Sheet1.Columns.Get(14).Label = "LeaveCellフラグ"
        Me.sprdMoto_Sheet1.Columns.Get(14).Locked = True
        Me.sprdMoto_Sheet1.Columns.Get(14).TabStop = False
        Me.sprdMoto_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.sprdMoto_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.sprdMoto_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdMoto_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.sprdMoto_Sheet1.RowHeader.Visible = False
        Me.sprdMoto_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdMoto_Sheet1.Rows.Default.Resizable = False
        Me.sprdMoto_Sheet1.SelectionForeColor = System.Drawing.Color.Silver
        Me.sprdMoto_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Teal
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(11, 172)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(86, 23)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "前日までの残高"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZenjituZandaka
        '
        Me.lblZenjituZandaka.BackColor = System.Drawing.Color.White
        Me.lblZenjituZandaka.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZenjituZandaka.Location = New System.Drawing.Point(112, 172)
        Me.lblZenjituZandaka.Name = "lblZenjituZandaka"
        Me.lblZenjituZandaka.Size = New System.Drawing.Size(85, 23)
        Me.lblZenjituZandaka.TabIndex = 9
        Me.lblZenjituZandaka.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRecCount
        '
        Me.lblRecCount.BackColor = System.Drawing.Color.White
        Me.lblRecCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRecCount.Location = New System.Drawing.Point(893, 172)
        Me.lblRecCount.Name = "lblRecCount"
        Me.lblRecCount.Size = New System.Drawing.Size(85, 23)
        Me.lblRecCount.TabIndex = 10
        Me.lblRecCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRecCount.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(805, 649)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 35)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "保存"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Location = New System.Drawing.Point(903, 649)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(75, 35)
        Me.cmdEnd.TabIndex = 12
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdZeikbunUp
        '
        Me.cmdZeikbunUp.Location = New System.Drawing.Point(476, 649)
        Me.cmdZeikbunUp.Name = "cmdZeikbunUp"
        Me.cmdZeikbunUp.Size = New System.Drawing.Size(90, 35)
        Me.cmdZeikbunUp.TabIndex = 13
        Me.cmdZeikbunUp.Text = "税区分の一括更新"
        Me.cmdZeikbunUp.UseVisualStyleBackColor = True
        Me.cmdZeikbunUp.Visible = False
        '
        'pnlAite
        '
        Me.pnlAite.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAite.Controls.Add(Me.cmdCancelAite)
        Me.pnlAite.Controls.Add(Me.cmdConfAite)
        Me.pnlAite.Controls.Add(Me.cmbAiteCD)
        Me.pnlAite.Controls.Add(Me.Label10)
        Me.pnlAite.Location = New System.Drawing.Point(12, 110)
        Me.pnlAite.Name = "pnlAite"
        Me.pnlAite.Size = New System.Drawing.Size(523, 48)
        Me.pnlAite.TabIndex = 14
        '
        'cmdCancelAite
        '
        Me.cmdCancelAite.Location = New System.Drawing.Point(419, 6)
        Me.cmdCancelAite.Name = "cmdCancelAite"
        Me.cmdCancelAite.Size = New System.Drawing.Size(85, 33)
        Me.cmdCancelAite.TabIndex = 29
        Me.cmdCancelAite.Text = "相手先の選択へ戻る"
        Me.cmdCancelAite.UseVisualStyleBackColor = True
        '
        'cmdConfAite
        '
        Me.cmdConfAite.Location = New System.Drawing.Point(333, 6)
        Me.cmdConfAite.Name = "cmdConfAite"
        Me.cmdConfAite.Size = New System.Drawing.Size(80, 33)
        Me.cmdConfAite.TabIndex = 28
        Me.cmdConfAite.Text = "確定"
        Me.cmdConfAite.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(851, 177)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "件数"
        Me.Label11.Visible = False
        '
        'frmInputMoto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 696)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.pnlAite)
        Me.Controls.Add(Me.cmdZeikbunUp)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblRecCount)
        Me.Controls.Add(Me.lblZenjituZandaka)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.sprdMoto)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmInputMoto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.sprdMoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdMoto_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAite.ResumeLayout(False)
        Me.pnlAite.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSyougou As System.Windows.Forms.Label
    Friend WithEvents lblZeikubun As System.Windows.Forms.Label
    Friend WithEvents lblOut As System.Windows.Forms.Label
    Friend WithEvents lblDiv As System.Windows.Forms.Label
    Friend WithEvents lblNen As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblKaiinnSimei As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdConf As System.Windows.Forms.Button
    Friend WithEvents lblKaiinnNo As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbNen As System.Windows.Forms.ComboBox
    Friend WithEvents txtSNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSyuuryouTukihi As System.Windows.Forms.TextBox
    Friend WithEvents txtKaisiTukihi As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents sprdMoto As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdMoto_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblZenjituZandaka As System.Windows.Forms.Label
    Friend WithEvents lblRecCount As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents cmdZeikbunUp As System.Windows.Forms.Button
    Friend WithEvents cmbKamoku As System.Windows.Forms.ComboBox
    Friend WithEvents lblMKamokuCD As System.Windows.Forms.Label
    Friend WithEvents cmbAiteCD As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlAite As System.Windows.Forms.Panel
    Friend WithEvents cmdCancelAite As System.Windows.Forms.Button
    Friend WithEvents cmdConfAite As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class

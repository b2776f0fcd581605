<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJ200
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
        Dim BenryouCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim BenryouCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim ComboBoxCellType1 As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType
        Dim ButtonCellType1 As FarPoint.Win.Spread.CellType.ButtonCellType = New FarPoint.Win.Spread.CellType.ButtonCellType
        Me.sprdKamokuItiran = New FarPoint.Win.Spread.FpSpread
        Me.sprdKamokuItiran_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSNo = New System.Windows.Forms.TextBox
        Me.cmdConf = New System.Windows.Forms.Button
        Me.lblSyougou = New System.Windows.Forms.Label
        Me.lblKaiinnSimei = New System.Windows.Forms.Label
        Me.lblKaiinnNo = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblZeikubun = New System.Windows.Forms.Label
        Me.lblOut = New System.Windows.Forms.Label
        Me.lblDiv = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdEdabanHenkou = New System.Windows.Forms.Button
        Me.lblNen = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.lblKariZanKei = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblKasiZanKei = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        CType(Me.sprdKamokuItiran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprdKamokuItiran_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sprdKamokuItiran
        '
        Me.sprdKamokuItiran.AccessibleDescription = "sprdKamokuItiran, Sheet1, Row 0, Column 0, "
        Me.sprdKamokuItiran.BackColor = System.Drawing.SystemColors.Control
        Me.sprdKamokuItiran.EditModeReplace = True
        Me.sprdKamokuItiran.Location = New System.Drawing.Point(120, 112)
        Me.sprdKamokuItiran.Name = "sprdKamokuItiran"
        Me.sprdKamokuItiran.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sprdKamokuItiran.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprdKamokuItiran_Sheet1})
        Me.sprdKamokuItiran.Size = New System.Drawing.Size(654, 538)
        Me.sprdKamokuItiran.TabIndex = 0
        Me.sprdKamokuItiran.TabStripRatio = 0.382352941176471
        '
        'sprdKamokuItiran_Sheet1
        '
        Me.sprdKamokuItiran_Sheet1.Reset()
        Me.sprdKamokuItiran_Sheet1.SheetName = "Sheet1"
        Me.sprdKamokuItiran_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprdKamokuItiran_Sheet1.ColumnCount = 18
        Me.sprdKamokuItiran_Sheet1.RowCount = 1
        Me.sprdKamokuItiran_Sheet1.AllowNoteEdit = True
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "科目"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "補助"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "科目名"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "期首残高"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "税区分"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "科目区分"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "行追加"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "残高区分"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "補助区分"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "INPGNO"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "TAIGNO"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "SONGNO"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "SYUGNO"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "YOBI1"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "YOBI2"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "YOBI3"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "YOBI4"
        Me.sprdKamokuItiran_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "YOBI5"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(0).Label = "科目"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(0).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(0).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(0).Width = 46.0!
        BenryouCellType3.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.Numeric
        BenryouCellType3.MaxLength = 2
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).CellType = BenryouCellType3
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).Label = "補助"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(1).Width = 46.0!
        BenryouCellType4.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.DoubleByte
        BenryouCellType4.MaxLength = 16
        Me.sprdKamokuItiran_Sheet1.Columns.Get(2).CellType = BenryouCellType4
        Me.sprdKamokuItiran_Sheet1.Columns.Get(2).Label = "科目名"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(2).Width = 171.0!
        NumberCellType1.DecimalPlaces = 0
        NumberCellType1.MaximumValue = 999999999
        NumberCellType1.MinimumValue = -999999999
        NumberCellType1.Separator = ","
        NumberCellType1.ShowSeparator = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(3).CellType = NumberCellType1
        Me.sprdKamokuItiran_Sheet1.Columns.Get(3).Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sprdKamokuItiran_Sheet1.Columns.Get(3).Label = "期首残高"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(3).Width = 122.0!
        ComboBoxCellType1.ButtonAlign = FarPoint.Win.ButtonAlign.Right
        Me.sprdKamokuItiran_Sheet1.Columns.Get(4).CellType = ComboBoxCellType1
        Me.sprdKamokuItiran_Sheet1.Columns.Get(4).Label = "税区分"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(4).Width = 89.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(5).Label = "科目区分"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(5).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(5).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(5).Width = 107.0!
        ButtonCellType1.ButtonColor2 = System.Drawing.SystemColors.ButtonFace
        ButtonCellType1.Text = "　"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(6).CellType = ButtonCellType1
        Me.sprdKamokuItiran_Sheet1.Columns.Get(6).Label = "行追加"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(6).Width = 45.0!
        Me.sprdKamokuItiran_Sheet1.Columns.Get(7).Label = "残高区分"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(7).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(7).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(8).Label = "補助区分"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(8).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(8).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(9).Label = "INPGNO"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(9).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(9).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(10).Label = "TAIGNO"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(10).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(10).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(11).Label = "SONGNO"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(11).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(11).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(12).Label = "SYUGNO"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(12).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(12).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(13).Label = "YOBI1"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(13).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(13).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(14).Label = "YOBI2"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(14).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(14).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(15).Label = "YOBI3"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(15).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(15).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(16).Label = "YOBI4"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(16).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(16).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.Columns.Get(17).Label = "YOBI5"
        Me.sprdKamokuItiran_Sheet1.Columns.Get(17).Locked = True
        Me.sprdKamokuItiran_Sheet1.Columns.Get(17).TabStop = False
        Me.sprdKamokuItiran_Sheet1.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprdKamokuItiran_Sheet1.LockBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.sprdKamokuItiran_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.sprdKamokuItiran_Sheet1.RowHeader.Cells.Get(0, 0).Value = " "
        Me.sprdKamokuItiran_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprdKamokuItiran_Sheet1.RowHeader.Visible = False
        Me.sprdKamokuItiran_Sheet1.Rows.Default.Height = 25.0!
        Me.sprdKamokuItiran_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(11, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "枝番"
        '
        'txtSNo
        '
        Me.txtSNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSNo.Location = New System.Drawing.Point(46, 9)
        Me.txtSNo.Name = "txtSNo"
        Me.txtSNo.Size = New System.Drawing.Size(41, 20)
        Me.txtSNo.TabIndex = 3
        Me.txtSNo.Text = "1"
        Me.txtSNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdConf
        '
        Me.cmdConf.Location = New System.Drawing.Point(109, 2)
        Me.cmdConf.Name = "cmdConf"
        Me.cmdConf.Size = New System.Drawing.Size(62, 35)
        Me.cmdConf.TabIndex = 7
        Me.cmdConf.Text = "確定"
        Me.cmdConf.UseVisualStyleBackColor = True
        '
        'lblSyougou
        '
        Me.lblSyougou.BackColor = System.Drawing.Color.White
        Me.lblSyougou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyougou.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyougou.Location = New System.Drawing.Point(347, 49)
        Me.lblSyougou.Name = "lblSyougou"
        Me.lblSyougou.Size = New System.Drawing.Size(187, 21)
        Me.lblSyougou.TabIndex = 12
        Me.lblSyougou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKaiinnSimei
        '
        Me.lblKaiinnSimei.BackColor = System.Drawing.Color.White
        Me.lblKaiinnSimei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKaiinnSimei.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaiinnSimei.Location = New System.Drawing.Point(227, 49)
        Me.lblKaiinnSimei.Name = "lblKaiinnSimei"
        Me.lblKaiinnSimei.Size = New System.Drawing.Size(114, 21)
        Me.lblKaiinnSimei.TabIndex = 11
        Me.lblKaiinnSimei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKaiinnNo
        '
        Me.lblKaiinnNo.BackColor = System.Drawing.Color.White
        Me.lblKaiinnNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKaiinnNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaiinnNo.Location = New System.Drawing.Point(177, 49)
        Me.lblKaiinnNo.Name = "lblKaiinnNo"
        Me.lblKaiinnNo.Size = New System.Drawing.Size(48, 21)
        Me.lblKaiinnNo.TabIndex = 10
        Me.lblKaiinnNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(128, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "会員No"
        '
        'lblZeikubun
        '
        Me.lblZeikubun.BackColor = System.Drawing.Color.White
        Me.lblZeikubun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeikubun.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblZeikubun.Location = New System.Drawing.Point(847, 47)
        Me.lblZeikubun.Name = "lblZeikubun"
        Me.lblZeikubun.Size = New System.Drawing.Size(64, 21)
        Me.lblZeikubun.TabIndex = 13
        Me.lblZeikubun.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOut
        '
        Me.lblOut.BackColor = System.Drawing.Color.White
        Me.lblOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOut.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOut.Location = New System.Drawing.Point(724, 48)
        Me.lblOut.Name = "lblOut"
        Me.lblOut.Size = New System.Drawing.Size(64, 21)
        Me.lblOut.TabIndex = 16
        Me.lblOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiv
        '
        Me.lblDiv.BackColor = System.Drawing.Color.White
        Me.lblDiv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiv.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDiv.Location = New System.Drawing.Point(582, 48)
        Me.lblDiv.Name = "lblDiv"
        Me.lblDiv.Size = New System.Drawing.Size(69, 21)
        Me.lblDiv.TabIndex = 15
        Me.lblDiv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(547, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "種別"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(802, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "消費税"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmdEdabanHenkou)
        Me.Panel1.Controls.Add(Me.lblNen)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblZeikubun)
        Me.Panel1.Controls.Add(Me.lblOut)
        Me.Panel1.Controls.Add(Me.lblDiv)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblSyougou)
        Me.Panel1.Controls.Add(Me.lblKaiinnSimei)
        Me.Panel1.Controls.Add(Me.lblKaiinnNo)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cmdConf)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtSNo)
        Me.Panel1.Location = New System.Drawing.Point(13, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(941, 86)
        Me.Panel1.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(669, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "記帳区分"
        '
        'cmdEdabanHenkou
        '
        Me.cmdEdabanHenkou.Location = New System.Drawing.Point(177, 3)
        Me.cmdEdabanHenkou.Name = "cmdEdabanHenkou"
        Me.cmdEdabanHenkou.Size = New System.Drawing.Size(85, 34)
        Me.cmdEdabanHenkou.TabIndex = 28
        Me.cmdEdabanHenkou.Text = "枝番の選択へ戻る"
        Me.cmdEdabanHenkou.UseVisualStyleBackColor = True
        '
        'lblNen
        '
        Me.lblNen.BackColor = System.Drawing.Color.White
        Me.lblNen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNen.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNen.Location = New System.Drawing.Point(70, 49)
        Me.lblNen.Name = "lblNen"
        Me.lblNen.Size = New System.Drawing.Size(48, 21)
        Me.lblNen.TabIndex = 19
        Me.lblNen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(11, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "対象年度"
        '
        'cmdDel
        '
        Me.cmdDel.Location = New System.Drawing.Point(831, 162)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(75, 35)
        Me.cmdDel.TabIndex = 2
        Me.cmdDel.Text = "行削除"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Location = New System.Drawing.Point(831, 475)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(83, 35)
        Me.cmdUp.TabIndex = 4
        Me.cmdUp.Text = "保存"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Location = New System.Drawing.Point(831, 615)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(83, 35)
        Me.cmdEnd.TabIndex = 5
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(831, 397)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(83, 35)
        Me.cmdPrint.TabIndex = 3
        Me.cmdPrint.Text = "印刷プレビュー"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'lblKariZanKei
        '
        Me.lblKariZanKei.BackColor = System.Drawing.Color.White
        Me.lblKariZanKei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKariZanKei.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKariZanKei.Location = New System.Drawing.Point(215, 666)
        Me.lblKariZanKei.Name = "lblKariZanKei"
        Me.lblKariZanKei.Size = New System.Drawing.Size(122, 21)
        Me.lblKariZanKei.TabIndex = 24
        Me.lblKariZanKei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Teal
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(120, 666)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 21)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "借方残高計"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKasiZanKei
        '
        Me.lblKasiZanKei.BackColor = System.Drawing.Color.White
        Me.lblKasiZanKei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKasiZanKei.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKasiZanKei.Location = New System.Drawing.Point(528, 666)
        Me.lblKasiZanKei.Name = "lblKasiZanKei"
        Me.lblKasiZanKei.Size = New System.Drawing.Size(94, 21)
        Me.lblKasiZanKei.TabIndex = 26
        Me.lblKasiZanKei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Teal
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(433, 666)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 21)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "貸方残高計"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmJ200
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 703)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblKasiZanKei)
        Me.Controls.Add(Me.lblKariZanKei)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.sprdKamokuItiran)
        Me.KeyPreview = True
        Me.Name = "frmJ200"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.sprdKamokuItiran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprdKamokuItiran_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sprdKamokuItiran As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprdKamokuItiran_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdConf As System.Windows.Forms.Button
    Friend WithEvents lblSyougou As System.Windows.Forms.Label
    Friend WithEvents lblKaiinnSimei As System.Windows.Forms.Label
    Friend WithEvents lblKaiinnNo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblZeikubun As System.Windows.Forms.Label
    Friend WithEvents lblOut As System.Windows.Forms.Label
    Friend WithEvents lblDiv As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblNen As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents lblKariZanKei As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblKasiZanKei As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdEdabanHenkou As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class

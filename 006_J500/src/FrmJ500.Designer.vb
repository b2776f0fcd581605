<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmJ500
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbInput = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKaisiTukihi = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSyuuryouTukihi = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSno = New System.Windows.Forms.TextBox
        Me.lblSyougou = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbKaisiKamoku = New System.Windows.Forms.ComboBox
        Me.cmbSyuuryouKamoku = New System.Windows.Forms.ComboBox
        Me.chkKeisen = New System.Windows.Forms.CheckBox
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoHojyoMototyou = New System.Windows.Forms.RadioButton
        Me.rdoMototyou = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Teal
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 23)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "対象年"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbInput
        '
        Me.cmbInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInput.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbInput.FormattingEnabled = True
        Me.cmbInput.Items.AddRange(New Object() {"1:当年", "2:次年"})
        Me.cmbInput.Location = New System.Drawing.Point(136, 16)
        Me.cmbInput.Name = "cmbInput"
        Me.cmbInput.Size = New System.Drawing.Size(97, 23)
        Me.cmbInput.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Teal
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 23)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "開始月日"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKaisiTukihi
        '
        Me.txtKaisiTukihi.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisiTukihi.Location = New System.Drawing.Point(136, 56)
        Me.txtKaisiTukihi.Name = "txtKaisiTukihi"
        Me.txtKaisiTukihi.Size = New System.Drawing.Size(65, 22)
        Me.txtKaisiTukihi.TabIndex = 1
        Me.txtKaisiTukihi.Text = "01/01"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Teal
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(16, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 23)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "終了月日"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSyuuryouTukihi
        '
        Me.txtSyuuryouTukihi.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSyuuryouTukihi.Location = New System.Drawing.Point(136, 88)
        Me.txtSyuuryouTukihi.Name = "txtSyuuryouTukihi"
        Me.txtSyuuryouTukihi.Size = New System.Drawing.Size(65, 22)
        Me.txtSyuuryouTukihi.TabIndex = 2
        Me.txtSyuuryouTukihi.Text = "12/31"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Teal
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(16, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 23)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "枝番"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSno
        '
        Me.txtSno.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSno.Location = New System.Drawing.Point(136, 128)
        Me.txtSno.Name = "txtSno"
        Me.txtSno.Size = New System.Drawing.Size(25, 22)
        Me.txtSno.TabIndex = 3
        Me.txtSno.Text = "1"
        '
        'lblSyougou
        '
        Me.lblSyougou.BackColor = System.Drawing.Color.Silver
        Me.lblSyougou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyougou.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyougou.Location = New System.Drawing.Point(167, 128)
        Me.lblSyougou.Name = "lblSyougou"
        Me.lblSyougou.Size = New System.Drawing.Size(225, 22)
        Me.lblSyougou.TabIndex = 8
        Me.lblSyougou.Text = "ＫＫＫＫＫＫＫＫＫＫＫＫＫＫ"
        Me.lblSyougou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Teal
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(16, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 23)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "開始科目"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Teal
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(16, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 23)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "終了科目"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbKaisiKamoku
        '
        Me.cmbKaisiKamoku.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbKaisiKamoku.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbKaisiKamoku.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKaisiKamoku.FormattingEnabled = True
        Me.cmbKaisiKamoku.Location = New System.Drawing.Point(136, 168)
        Me.cmbKaisiKamoku.Name = "cmbKaisiKamoku"
        Me.cmbKaisiKamoku.Size = New System.Drawing.Size(281, 23)
        Me.cmbKaisiKamoku.TabIndex = 4
        Me.cmbKaisiKamoku.Text = "9999"
        '
        'cmbSyuuryouKamoku
        '
        Me.cmbSyuuryouKamoku.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbSyuuryouKamoku.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSyuuryouKamoku.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbSyuuryouKamoku.FormattingEnabled = True
        Me.cmbSyuuryouKamoku.Location = New System.Drawing.Point(136, 200)
        Me.cmbSyuuryouKamoku.Name = "cmbSyuuryouKamoku"
        Me.cmbSyuuryouKamoku.Size = New System.Drawing.Size(281, 23)
        Me.cmbSyuuryouKamoku.TabIndex = 5
        Me.cmbSyuuryouKamoku.Text = "9999"
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkKeisen.Location = New System.Drawing.Point(432, 85)
        Me.chkKeisen.Name = "chkKeisen"
        Me.chkKeisen.Size = New System.Drawing.Size(81, 19)
        Me.chkKeisen.TabIndex = 15
        Me.chkKeisen.Text = "罫線あり"
        Me.chkKeisen.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        Me.cmdPrev.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPrev.Location = New System.Drawing.Point(464, 115)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(75, 35)
        Me.cmdPrev.TabIndex = 6
        Me.cmdPrev.Text = "プレビュー"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(464, 156)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(75, 35)
        Me.cmdPrint.TabIndex = 7
        Me.cmdPrint.Text = "印刷"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdEnd.Location = New System.Drawing.Point(464, 197)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(75, 35)
        Me.cmdEnd.TabIndex = 8
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoHojyoMototyou)
        Me.GroupBox1.Controls.Add(Me.rdoMototyou)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(384, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(153, 65)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "種類"
        '
        'rdoHojyoMototyou
        '
        Me.rdoHojyoMototyou.AutoSize = True
        Me.rdoHojyoMototyou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoHojyoMototyou.Location = New System.Drawing.Point(21, 41)
        Me.rdoHojyoMototyou.Name = "rdoHojyoMototyou"
        Me.rdoHojyoMototyou.Size = New System.Drawing.Size(71, 16)
        Me.rdoHojyoMototyou.TabIndex = 1
        Me.rdoHojyoMototyou.Text = "補助元帳"
        Me.rdoHojyoMototyou.UseVisualStyleBackColor = True
        '
        'rdoMototyou
        '
        Me.rdoMototyou.AutoSize = True
        Me.rdoMototyou.Checked = True
        Me.rdoMototyou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoMototyou.Location = New System.Drawing.Point(21, 19)
        Me.rdoMototyou.Name = "rdoMototyou"
        Me.rdoMototyou.Size = New System.Drawing.Size(47, 16)
        Me.rdoMototyou.TabIndex = 0
        Me.rdoMototyou.TabStop = True
        Me.rdoMototyou.Text = "元帳"
        Me.rdoMototyou.UseVisualStyleBackColor = True
        '
        'FrmJ500
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 238)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.chkKeisen)
        Me.Controls.Add(Me.cmbSyuuryouKamoku)
        Me.Controls.Add(Me.cmbKaisiKamoku)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblSyougou)
        Me.Controls.Add(Me.txtSno)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSyuuryouTukihi)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtKaisiTukihi)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbInput)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Name = "FrmJ500"
        Me.Text = "青色会計ソフト＜元帳＞ "
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbInput As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKaisiTukihi As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSyuuryouTukihi As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSno As System.Windows.Forms.TextBox
    Friend WithEvents lblSyougou As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbKaisiKamoku As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSyuuryouKamoku As System.Windows.Forms.ComboBox
    Friend WithEvents chkKeisen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoHojyoMototyou As System.Windows.Forms.RadioButton
    Friend WithEvents rdoMototyou As System.Windows.Forms.RadioButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKensaku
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
        Me.txtCode1 = New System.Windows.Forms.TextBox
        Me.txtCode2 = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtKingaku = New System.Windows.Forms.TextBox
        Me.txtTekiyou = New System.Windows.Forms.TextBox
        Me.cmbKamoku1 = New System.Windows.Forms.ComboBox
        Me.cmbKamoku2 = New System.Windows.Forms.ComboBox
        Me.cmbKingaku = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCode1
        '
        Me.txtCode1.Enabled = False
        Me.txtCode1.Location = New System.Drawing.Point(180, 31)
        Me.txtCode1.Name = "txtCode1"
        Me.txtCode1.Size = New System.Drawing.Size(68, 19)
        Me.txtCode1.TabIndex = 2
        '
        'txtCode2
        '
        Me.txtCode2.Enabled = False
        Me.txtCode2.Location = New System.Drawing.Point(180, 73)
        Me.txtCode2.Name = "txtCode2"
        Me.txtCode2.Size = New System.Drawing.Size(68, 19)
        Me.txtCode2.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(352, 43)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(69, 32)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "検索"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(352, 91)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(69, 32)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtKingaku
        '
        Me.txtKingaku.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtKingaku.Location = New System.Drawing.Point(29, 19)
        Me.txtKingaku.Name = "txtKingaku"
        Me.txtKingaku.Size = New System.Drawing.Size(68, 19)
        Me.txtKingaku.TabIndex = 0
        Me.txtKingaku.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTekiyou
        '
        Me.txtTekiyou.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtTekiyou.Location = New System.Drawing.Point(30, 18)
        Me.txtTekiyou.Name = "txtTekiyou"
        Me.txtTekiyou.Size = New System.Drawing.Size(153, 19)
        Me.txtTekiyou.TabIndex = 0
        '
        'cmbKamoku1
        '
        Me.cmbKamoku1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKamoku1.FormattingEnabled = True
        Me.cmbKamoku1.Location = New System.Drawing.Point(36, 31)
        Me.cmbKamoku1.Name = "cmbKamoku1"
        Me.cmbKamoku1.Size = New System.Drawing.Size(138, 20)
        Me.cmbKamoku1.TabIndex = 0
        '
        'cmbKamoku2
        '
        Me.cmbKamoku2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKamoku2.FormattingEnabled = True
        Me.cmbKamoku2.Location = New System.Drawing.Point(36, 73)
        Me.cmbKamoku2.Name = "cmbKamoku2"
        Me.cmbKamoku2.Size = New System.Drawing.Size(138, 20)
        Me.cmbKamoku2.TabIndex = 1
        '
        'cmbKingaku
        '
        Me.cmbKingaku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKingaku.FormattingEnabled = True
        Me.cmbKingaku.Items.AddRange(New Object() {"と等しい", "以上", "以下"})
        Me.cmbKingaku.Location = New System.Drawing.Point(103, 18)
        Me.cmbKingaku.Name = "cmbKingaku"
        Me.cmbKingaku.Size = New System.Drawing.Size(91, 20)
        Me.cmbKingaku.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtCode1)
        Me.GroupBox1.Controls.Add(Me.cmbKamoku2)
        Me.GroupBox1.Controls.Add(Me.txtCode2)
        Me.GroupBox1.Controls.Add(Me.cmbKamoku1)
        Me.GroupBox1.Location = New System.Drawing.Point(52, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 117)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "科目"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtTekiyou)
        Me.GroupBox2.Location = New System.Drawing.Point(58, 166)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(263, 56)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "摘要"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbKingaku)
        Me.GroupBox3.Controls.Add(Me.txtKingaku)
        Me.GroupBox3.Location = New System.Drawing.Point(61, 238)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(260, 58)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "金額"
        '
        'frmKensaku
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 340)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.KeyPreview = True
        Me.Name = "frmKensaku"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmKensaku"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCode1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCode2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtKingaku As System.Windows.Forms.TextBox
    Friend WithEvents txtTekiyou As System.Windows.Forms.TextBox
    Friend WithEvents cmbKamoku1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKamoku2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbKingaku As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class

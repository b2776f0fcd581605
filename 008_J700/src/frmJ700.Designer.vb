<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJ700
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
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.txtSNo = New System.Windows.Forms.TextBox
        Me.txtTuki = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTuki = New System.Windows.Forms.Label
        Me.optTuki = New System.Windows.Forms.RadioButton
        Me.optNen = New System.Windows.Forms.RadioButton
        Me.txtTuki2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdEnd
        '
        Me.cmdEnd.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdEnd.Location = New System.Drawing.Point(420, 133)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(75, 35)
        Me.cmdEnd.TabIndex = 7
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(420, 93)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(75, 35)
        Me.cmdPrint.TabIndex = 6
        Me.cmdPrint.Text = "印刷"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        Me.cmdPrev.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPrev.Location = New System.Drawing.Point(420, 53)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(75, 35)
        Me.cmdPrev.TabIndex = 5
        Me.cmdPrev.Text = "プレビュー"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'txtSNo
        '
        Me.txtSNo.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSNo.Location = New System.Drawing.Point(154, 141)
        Me.txtSNo.Name = "txtSNo"
        Me.txtSNo.Size = New System.Drawing.Size(42, 22)
        Me.txtSNo.TabIndex = 4
        '
        'txtTuki
        '
        Me.txtTuki.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTuki.Location = New System.Drawing.Point(154, 95)
        Me.txtTuki.Name = "txtTuki"
        Me.txtTuki.Size = New System.Drawing.Size(42, 22)
        Me.txtTuki.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Teal
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(27, 140)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 23)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "枝番"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTuki
        '
        Me.lblTuki.BackColor = System.Drawing.Color.Teal
        Me.lblTuki.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTuki.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTuki.ForeColor = System.Drawing.Color.White
        Me.lblTuki.Location = New System.Drawing.Point(27, 95)
        Me.lblTuki.Name = "lblTuki"
        Me.lblTuki.Size = New System.Drawing.Size(121, 23)
        Me.lblTuki.TabIndex = 10
        Me.lblTuki.Text = "印刷範囲"
        Me.lblTuki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optTuki
        '
        Me.optTuki.AutoSize = True
        Me.optTuki.Checked = True
        Me.optTuki.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.optTuki.Location = New System.Drawing.Point(27, 31)
        Me.optTuki.Name = "optTuki"
        Me.optTuki.Size = New System.Drawing.Size(70, 19)
        Me.optTuki.TabIndex = 0
        Me.optTuki.TabStop = True
        Me.optTuki.Text = "月単位"
        Me.optTuki.UseVisualStyleBackColor = True
        '
        'optNen
        '
        Me.optNen.AutoSize = True
        Me.optNen.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.optNen.Location = New System.Drawing.Point(126, 31)
        Me.optNen.Name = "optNen"
        Me.optNen.Size = New System.Drawing.Size(70, 19)
        Me.optNen.TabIndex = 1
        Me.optNen.Text = "年単位"
        Me.optNen.UseVisualStyleBackColor = True
        '
        'txtTuki2
        '
        Me.txtTuki2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTuki2.Location = New System.Drawing.Point(260, 95)
        Me.txtTuki2.Name = "txtTuki2"
        Me.txtTuki2.Size = New System.Drawing.Size(42, 22)
        Me.txtTuki2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(202, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 15)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "月分～"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(308, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 15)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "月分"
        '
        'frmJ700
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 216)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTuki2)
        Me.Controls.Add(Me.optNen)
        Me.Controls.Add(Me.optTuki)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.txtSNo)
        Me.Controls.Add(Me.txtTuki)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTuki)
        Me.Name = "frmJ700"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents txtSNo As System.Windows.Forms.TextBox
    Friend WithEvents txtTuki As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTuki As System.Windows.Forms.Label
    Friend WithEvents optTuki As System.Windows.Forms.RadioButton
    Friend WithEvents optNen As System.Windows.Forms.RadioButton
    Friend WithEvents txtTuki2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class

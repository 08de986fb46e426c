<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSending
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーによって生成されたコード "
	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents lblNowByte As System.Windows.Forms.Label
	Public WithEvents lblFDate As System.Windows.Forms.Label
	Public WithEvents lblFileSize As System.Windows.Forms.Label
	Public WithEvents lblFtime As System.Windows.Forms.Label
	Public WithEvents lblFileName As System.Windows.Forms.Label
	Public WithEvents lblEvent As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblNowByte = New System.Windows.Forms.Label()
        Me.lblFDate = New System.Windows.Forms.Label()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.lblFtime = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(216, 15)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(216, 16)
        Me.ProgressBar1.TabIndex = 42
        '
        'lblNowByte
        '
        Me.lblNowByte.BackColor = System.Drawing.SystemColors.Control
        Me.lblNowByte.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNowByte.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNowByte.ForeColor = System.Drawing.Color.Blue
        Me.lblNowByte.Location = New System.Drawing.Point(104, 16)
        Me.lblNowByte.Name = "lblNowByte"
        Me.lblNowByte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNowByte.Size = New System.Drawing.Size(96, 17)
        Me.lblNowByte.TabIndex = 41
        Me.lblNowByte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFDate
        '
        Me.lblFDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblFDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFDate.ForeColor = System.Drawing.Color.Blue
        Me.lblFDate.Location = New System.Drawing.Point(328, 63)
        Me.lblFDate.Name = "lblFDate"
        Me.lblFDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFDate.Size = New System.Drawing.Size(96, 17)
        Me.lblFDate.TabIndex = 40
        Me.lblFDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileSize
        '
        Me.lblFileSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileSize.ForeColor = System.Drawing.Color.Blue
        Me.lblFileSize.Location = New System.Drawing.Point(104, 87)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileSize.Size = New System.Drawing.Size(96, 17)
        Me.lblFileSize.TabIndex = 39
        Me.lblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFtime
        '
        Me.lblFtime.BackColor = System.Drawing.SystemColors.Control
        Me.lblFtime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFtime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFtime.ForeColor = System.Drawing.Color.Blue
        Me.lblFtime.Location = New System.Drawing.Point(328, 87)
        Me.lblFtime.Name = "lblFtime"
        Me.lblFtime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFtime.Size = New System.Drawing.Size(96, 17)
        Me.lblFtime.TabIndex = 38
        Me.lblFtime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileName.ForeColor = System.Drawing.Color.Blue
        Me.lblFileName.Location = New System.Drawing.Point(104, 64)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileName.Size = New System.Drawing.Size(96, 17)
        Me.lblFileName.TabIndex = 37
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEvent
        '
        Me.lblEvent.BackColor = System.Drawing.SystemColors.Control
        Me.lblEvent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblEvent.Location = New System.Drawing.Point(104, 40)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEvent.Size = New System.Drawing.Size(329, 17)
        Me.lblEvent.TabIndex = 36
        Me.lblEvent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(12, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(87, 15)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "送信バイト数"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(216, 63)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(109, 15)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "ファイル作成日付"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(12, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(84, 15)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "ファイルサイズ"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(216, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(109, 15)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "ファイル作成時刻"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(12, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(67, 15)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "転送状態"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(12, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(64, 15)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "ファイル名"
        '
        'frmSending
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(441, 112)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblNowByte)
        Me.Controls.Add(Me.lblFDate)
        Me.Controls.Add(Me.lblFileSize)
        Me.Controls.Add(Me.lblFtime)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblEvent)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSending"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "送信状況"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class

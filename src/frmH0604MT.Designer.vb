<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmH0604MT
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTenpo = New NnsTextBox.NnsTextBox()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblBaudRate = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPortNum = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPLU項目 = New System.Windows.Forms.Label()
        Me.lbl追加項目 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbl商品マスター件数 = New System.Windows.Forms.Label()
        Me.lblPLU件数 = New System.Windows.Forms.Label()
        Me.cntPanel1 = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lbl09 = New System.Windows.Forms.Label()
        Me.lbl07 = New System.Windows.Forms.Label()
        Me.pbr1 = New System.Windows.Forms.ProgressBar()
        Me.lbl11 = New System.Windows.Forms.Label()
        Me.lbl05 = New System.Windows.Forms.Label()
        Me.lbl04 = New System.Windows.Forms.Label()
        Me.lbl03 = New System.Windows.Forms.Label()
        Me.lbl02 = New System.Windows.Forms.Label()
        Me.btn11 = New System.Windows.Forms.Button()
        Me.btn09 = New System.Windows.Forms.Button()
        Me.btn07 = New System.Windows.Forms.Button()
        Me.btn05 = New System.Windows.Forms.Button()
        Me.btn04 = New System.Windows.Forms.Button()
        Me.btn01 = New System.Windows.Forms.Button()
        Me.btn02 = New System.Windows.Forms.Button()
        Me.btn03 = New System.Windows.Forms.Button()
        Me.lbl01 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chk在庫 = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtClassTo = New NnsTextBox.NnsTextBox()
        Me.txtClassFrom = New NnsTextBox.NnsTextBox()
        Me.txtReportTo = New NnsTextBox.NnsTextBox()
        Me.txtReportFrom = New NnsTextBox.NnsTextBox()
        Me.txtMakerTo = New NnsTextBox.NnsTextBox()
        Me.txtMakerFrom = New NnsTextBox.NnsTextBox()
        Me.txtBumonTo = New NnsTextBox.NnsTextBox()
        Me.txtBumonFrom = New NnsTextBox.NnsTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblMaxSendCount = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lbl抽出件数 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.cntPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 32)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "店舗 コード:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTenpo
        '
        Me.txtTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTenpo.Location = New System.Drawing.Point(292, 32)
        Me.txtTenpo.MaxLength = 5
        Me.txtTenpo.Name = "txtTenpo"
        Me.txtTenpo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtTenpo.NnsDecimal = 0
        Me.txtTenpo.NnsDefault = "0"
        Me.txtTenpo.NnsErrValue = False
        Me.txtTenpo.NnsExitCheck = True
        Me.txtTenpo.NnsFormat = ""
        Me.txtTenpo.NnsMaxByte = 32767
        Me.txtTenpo.NnsMaxValue = CType(99999D, Decimal)
        Me.txtTenpo.NnsMinValue = CType(0D, Decimal)
        Me.txtTenpo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtTenpo.NnsMsg = "入力値が不正です"
        Me.txtTenpo.NnsNextFocus = True
        Me.txtTenpo.NnsOnlyChar = ""
        Me.txtTenpo.NnsSelAll = True
        Me.txtTenpo.Nnsﾏｲﾅｽ = False
        Me.txtTenpo.Size = New System.Drawing.Size(96, 31)
        Me.txtTenpo.TabIndex = 0
        Me.txtTenpo.Text = "99999"
        Me.txtTenpo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1020, 100)
        Me.CntHP.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblBaudRate)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblPortNum)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(24, 568)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(328, 32)
        Me.Panel1.TabIndex = 9
        '
        'lblBaudRate
        '
        Me.lblBaudRate.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBaudRate.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblBaudRate.Location = New System.Drawing.Point(250, 5)
        Me.lblBaudRate.Name = "lblBaudRate"
        Me.lblBaudRate.Size = New System.Drawing.Size(56, 18)
        Me.lblBaudRate.TabIndex = 4
        Me.lblBaudRate.Text = "115200"
        Me.lblBaudRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(167, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "通信速度："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPortNum
        '
        Me.lblPortNum.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPortNum.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPortNum.Location = New System.Drawing.Point(95, 5)
        Me.lblPortNum.Name = "lblPortNum"
        Me.lblPortNum.Size = New System.Drawing.Size(48, 18)
        Me.lblPortNum.TabIndex = 1
        Me.lblPortNum.Text = "COM1"
        Me.lblPortNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "通信ポート："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPLU項目
        '
        Me.lblPLU項目.AutoSize = True
        Me.lblPLU項目.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPLU項目.ForeColor = System.Drawing.Color.Red
        Me.lblPLU項目.Location = New System.Drawing.Point(472, 576)
        Me.lblPLU項目.Name = "lblPLU項目"
        Me.lblPLU項目.Size = New System.Drawing.Size(37, 13)
        Me.lblPLU項目.TabIndex = 10
        Me.lblPLU項目.Text = "含む"
        Me.lblPLU項目.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl追加項目
        '
        Me.lbl追加項目.AutoSize = True
        Me.lbl追加項目.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl追加項目.ForeColor = System.Drawing.Color.Black
        Me.lbl追加項目.Location = New System.Drawing.Point(364, 576)
        Me.lbl追加項目.Name = "lbl追加項目"
        Me.lbl追加項目.Size = New System.Drawing.Size(112, 13)
        Me.lbl追加項目.TabIndex = 9
        Me.lbl追加項目.Text = "税抜売価 項目："
        Me.lbl追加項目.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(225, 412)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(262, 24)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "全 商品マスター件数："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(273, 508)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(214, 24)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "作成 ＰＬＵ件数："
        '
        'lbl商品マスター件数
        '
        Me.lbl商品マスター件数.BackColor = System.Drawing.Color.White
        Me.lbl商品マスター件数.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl商品マスター件数.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl商品マスター件数.Location = New System.Drawing.Point(496, 408)
        Me.lbl商品マスター件数.Name = "lbl商品マスター件数"
        Me.lbl商品マスター件数.Size = New System.Drawing.Size(128, 32)
        Me.lbl商品マスター件数.TabIndex = 1
        Me.lbl商品マスター件数.Text = "123456"
        Me.lbl商品マスター件数.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPLU件数
        '
        Me.lblPLU件数.BackColor = System.Drawing.Color.White
        Me.lblPLU件数.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPLU件数.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPLU件数.Location = New System.Drawing.Point(496, 504)
        Me.lblPLU件数.Name = "lblPLU件数"
        Me.lblPLU件数.Size = New System.Drawing.Size(128, 32)
        Me.lblPLU件数.TabIndex = 3
        Me.lblPLU件数.Text = "123456"
        Me.lblPLU件数.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cntPanel1
        '
        Me.cntPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cntPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntPanel1.Controls.Add(Me.lblStatus)
        Me.cntPanel1.Controls.Add(Me.lbl09)
        Me.cntPanel1.Controls.Add(Me.lbl07)
        Me.cntPanel1.Controls.Add(Me.pbr1)
        Me.cntPanel1.Controls.Add(Me.lbl11)
        Me.cntPanel1.Controls.Add(Me.lbl05)
        Me.cntPanel1.Controls.Add(Me.lbl04)
        Me.cntPanel1.Controls.Add(Me.lbl03)
        Me.cntPanel1.Controls.Add(Me.lbl02)
        Me.cntPanel1.Controls.Add(Me.btn11)
        Me.cntPanel1.Controls.Add(Me.btn09)
        Me.cntPanel1.Controls.Add(Me.btn07)
        Me.cntPanel1.Controls.Add(Me.btn05)
        Me.cntPanel1.Controls.Add(Me.btn04)
        Me.cntPanel1.Controls.Add(Me.btn01)
        Me.cntPanel1.Controls.Add(Me.btn02)
        Me.cntPanel1.Controls.Add(Me.btn03)
        Me.cntPanel1.Controls.Add(Me.lbl01)
        Me.cntPanel1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cntPanel1.Location = New System.Drawing.Point(0, 616)
        Me.cntPanel1.Name = "cntPanel1"
        Me.cntPanel1.Size = New System.Drawing.Size(1012, 99)
        Me.cntPanel1.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(20, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(644, 26)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = "処理中です"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl09
        '
        Me.lbl09.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl09.BackColor = System.Drawing.Color.Silver
        Me.lbl09.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl09.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl09.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl09.Location = New System.Drawing.Point(712, 38)
        Me.lbl09.Name = "lbl09"
        Me.lbl09.Size = New System.Drawing.Size(78, 20)
        Me.lbl09.TabIndex = 9
        Me.lbl09.Text = "F9"
        '
        'lbl07
        '
        Me.lbl07.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl07.BackColor = System.Drawing.Color.Silver
        Me.lbl07.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl07.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl07.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl07.Location = New System.Drawing.Point(506, 39)
        Me.lbl07.Name = "lbl07"
        Me.lbl07.Size = New System.Drawing.Size(78, 20)
        Me.lbl07.TabIndex = 10
        Me.lbl07.Text = "F7"
        '
        'pbr1
        '
        Me.pbr1.Enabled = False
        Me.pbr1.Location = New System.Drawing.Point(674, 18)
        Me.pbr1.Maximum = 50
        Me.pbr1.Name = "pbr1"
        Me.pbr1.Size = New System.Drawing.Size(316, 16)
        Me.pbr1.TabIndex = 16
        Me.pbr1.Value = 10
        Me.pbr1.Visible = False
        '
        'lbl11
        '
        Me.lbl11.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl11.BackColor = System.Drawing.Color.Silver
        Me.lbl11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl11.Location = New System.Drawing.Point(872, 39)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(78, 20)
        Me.lbl11.TabIndex = 8
        Me.lbl11.Text = "F11"
        '
        'lbl05
        '
        Me.lbl05.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl05.BackColor = System.Drawing.Color.Silver
        Me.lbl05.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl05.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl05.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl05.Location = New System.Drawing.Point(344, 39)
        Me.lbl05.Name = "lbl05"
        Me.lbl05.Size = New System.Drawing.Size(78, 20)
        Me.lbl05.TabIndex = 11
        Me.lbl05.Text = "F5"
        '
        'lbl04
        '
        Me.lbl04.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl04.BackColor = System.Drawing.Color.Silver
        Me.lbl04.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl04.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl04.Location = New System.Drawing.Point(264, 39)
        Me.lbl04.Name = "lbl04"
        Me.lbl04.Size = New System.Drawing.Size(78, 20)
        Me.lbl04.TabIndex = 12
        Me.lbl04.Text = "F4"
        Me.lbl04.Visible = False
        '
        'lbl03
        '
        Me.lbl03.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl03.BackColor = System.Drawing.Color.Silver
        Me.lbl03.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl03.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl03.Location = New System.Drawing.Point(184, 39)
        Me.lbl03.Name = "lbl03"
        Me.lbl03.Size = New System.Drawing.Size(78, 20)
        Me.lbl03.TabIndex = 13
        Me.lbl03.Text = "F3"
        '
        'lbl02
        '
        Me.lbl02.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl02.BackColor = System.Drawing.Color.Silver
        Me.lbl02.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl02.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl02.Location = New System.Drawing.Point(96, 39)
        Me.lbl02.Name = "lbl02"
        Me.lbl02.Size = New System.Drawing.Size(78, 20)
        Me.lbl02.TabIndex = 14
        Me.lbl02.Text = "F2"
        Me.lbl02.Visible = False
        '
        'btn11
        '
        Me.btn11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn11.Location = New System.Drawing.Point(872, 59)
        Me.btn11.Name = "btn11"
        Me.btn11.Size = New System.Drawing.Size(128, 32)
        Me.btn11.TabIndex = 1
        Me.btn11.TabStop = False
        Me.btn11.Tag = "11"
        Me.btn11.Text = "PLU 送信開始"
        Me.btn11.UseVisualStyleBackColor = False
        '
        'btn09
        '
        Me.btn09.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn09.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn09.Location = New System.Drawing.Point(712, 59)
        Me.btn09.Name = "btn09"
        Me.btn09.Size = New System.Drawing.Size(140, 32)
        Me.btn09.TabIndex = 2
        Me.btn09.TabStop = False
        Me.btn09.Tag = "9"
        Me.btn09.Text = "指定ﾌｧｲﾙの送信"
        Me.btn09.UseVisualStyleBackColor = False
        '
        'btn07
        '
        Me.btn07.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn07.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn07.Location = New System.Drawing.Point(506, 59)
        Me.btn07.Name = "btn07"
        Me.btn07.Size = New System.Drawing.Size(182, 32)
        Me.btn07.TabIndex = 0
        Me.btn07.TabStop = False
        Me.btn07.Tag = "7"
        Me.btn07.Text = "ＰＬＵファイルの作成"
        Me.btn07.UseVisualStyleBackColor = False
        '
        'btn05
        '
        Me.btn05.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn05.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn05.Location = New System.Drawing.Point(344, 59)
        Me.btn05.Name = "btn05"
        Me.btn05.Size = New System.Drawing.Size(156, 32)
        Me.btn05.TabIndex = 3
        Me.btn05.TabStop = False
        Me.btn05.Tag = "5"
        Me.btn05.Text = "税情報ﾌｧｲﾙの作成"
        Me.btn05.UseVisualStyleBackColor = False
        '
        'btn04
        '
        Me.btn04.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btn04.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn04.Location = New System.Drawing.Point(264, 59)
        Me.btn04.Name = "btn04"
        Me.btn04.Size = New System.Drawing.Size(80, 32)
        Me.btn04.TabIndex = 4
        Me.btn04.TabStop = False
        Me.btn04.Tag = "4"
        Me.btn04.Text = "設定"
        Me.btn04.UseVisualStyleBackColor = False
        Me.btn04.Visible = False
        '
        'btn01
        '
        Me.btn01.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn01.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn01.Location = New System.Drawing.Point(16, 59)
        Me.btn01.Name = "btn01"
        Me.btn01.Size = New System.Drawing.Size(80, 32)
        Me.btn01.TabIndex = 7
        Me.btn01.TabStop = False
        Me.btn01.Tag = "1"
        Me.btn01.Text = "終了"
        Me.btn01.UseVisualStyleBackColor = False
        '
        'btn02
        '
        Me.btn02.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn02.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn02.Location = New System.Drawing.Point(96, 59)
        Me.btn02.Name = "btn02"
        Me.btn02.Size = New System.Drawing.Size(88, 32)
        Me.btn02.TabIndex = 6
        Me.btn02.TabStop = False
        Me.btn02.Tag = "2"
        Me.btn02.UseVisualStyleBackColor = False
        Me.btn02.Visible = False
        '
        'btn03
        '
        Me.btn03.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn03.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn03.Location = New System.Drawing.Point(184, 59)
        Me.btn03.Name = "btn03"
        Me.btn03.Size = New System.Drawing.Size(80, 32)
        Me.btn03.TabIndex = 5
        Me.btn03.TabStop = False
        Me.btn03.Tag = "3"
        Me.btn03.Text = "中止"
        Me.btn03.UseVisualStyleBackColor = False
        '
        'lbl01
        '
        Me.lbl01.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl01.BackColor = System.Drawing.Color.Silver
        Me.lbl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl01.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl01.Location = New System.Drawing.Point(16, 39)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(78, 20)
        Me.lbl01.TabIndex = 15
        Me.lbl01.Text = "F1"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.chk在庫)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.txtClassTo)
        Me.Panel2.Controls.Add(Me.txtClassFrom)
        Me.Panel2.Controls.Add(Me.txtReportTo)
        Me.Panel2.Controls.Add(Me.txtReportFrom)
        Me.Panel2.Controls.Add(Me.txtMakerTo)
        Me.Panel2.Controls.Add(Me.txtMakerFrom)
        Me.Panel2.Controls.Add(Me.txtBumonTo)
        Me.Panel2.Controls.Add(Me.txtBumonFrom)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txtTenpo)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(140, 120)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(708, 280)
        Me.Panel2.TabIndex = 0
        '
        'chk在庫
        '
        Me.chk在庫.AutoSize = True
        Me.chk在庫.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chk在庫.Location = New System.Drawing.Point(360, 244)
        Me.chk在庫.Name = "chk在庫"
        Me.chk在庫.Size = New System.Drawing.Size(217, 20)
        Me.chk在庫.TabIndex = 19
        Me.chk在庫.Text = "在庫が無い商品は除外する"
        Me.chk在庫.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(412, 208)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 24)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "～"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(412, 168)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 24)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "～"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(412, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 24)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "～"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(412, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 24)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "～"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtClassTo
        '
        Me.txtClassTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtClassTo.Location = New System.Drawing.Point(452, 168)
        Me.txtClassTo.MaxLength = 4
        Me.txtClassTo.Name = "txtClassTo"
        Me.txtClassTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtClassTo.NnsDecimal = 0
        Me.txtClassTo.NnsDefault = "0"
        Me.txtClassTo.NnsErrValue = False
        Me.txtClassTo.NnsExitCheck = True
        Me.txtClassTo.NnsFormat = ""
        Me.txtClassTo.NnsMaxByte = 32767
        Me.txtClassTo.NnsMaxValue = CType(9999D, Decimal)
        Me.txtClassTo.NnsMinValue = CType(0D, Decimal)
        Me.txtClassTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtClassTo.NnsMsg = "入力値が不正です"
        Me.txtClassTo.NnsNextFocus = True
        Me.txtClassTo.NnsOnlyChar = ""
        Me.txtClassTo.NnsSelAll = True
        Me.txtClassTo.Nnsﾏｲﾅｽ = False
        Me.txtClassTo.Size = New System.Drawing.Size(120, 26)
        Me.txtClassTo.TabIndex = 6
        Me.txtClassTo.Text = "1234"
        Me.txtClassTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtClassFrom
        '
        Me.txtClassFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtClassFrom.Location = New System.Drawing.Point(292, 168)
        Me.txtClassFrom.MaxLength = 4
        Me.txtClassFrom.Name = "txtClassFrom"
        Me.txtClassFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtClassFrom.NnsDecimal = 0
        Me.txtClassFrom.NnsDefault = "0"
        Me.txtClassFrom.NnsErrValue = False
        Me.txtClassFrom.NnsExitCheck = True
        Me.txtClassFrom.NnsFormat = ""
        Me.txtClassFrom.NnsMaxByte = 32767
        Me.txtClassFrom.NnsMaxValue = CType(9999D, Decimal)
        Me.txtClassFrom.NnsMinValue = CType(0D, Decimal)
        Me.txtClassFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtClassFrom.NnsMsg = "入力値が不正です"
        Me.txtClassFrom.NnsNextFocus = True
        Me.txtClassFrom.NnsOnlyChar = ""
        Me.txtClassFrom.NnsSelAll = True
        Me.txtClassFrom.Nnsﾏｲﾅｽ = False
        Me.txtClassFrom.Size = New System.Drawing.Size(120, 26)
        Me.txtClassFrom.TabIndex = 5
        Me.txtClassFrom.Text = "1234"
        Me.txtClassFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReportTo
        '
        Me.txtReportTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtReportTo.Location = New System.Drawing.Point(452, 208)
        Me.txtReportTo.MaxLength = 4
        Me.txtReportTo.Name = "txtReportTo"
        Me.txtReportTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtReportTo.NnsDecimal = 0
        Me.txtReportTo.NnsDefault = "0"
        Me.txtReportTo.NnsErrValue = False
        Me.txtReportTo.NnsExitCheck = True
        Me.txtReportTo.NnsFormat = ""
        Me.txtReportTo.NnsMaxByte = 32767
        Me.txtReportTo.NnsMaxValue = CType(9999D, Decimal)
        Me.txtReportTo.NnsMinValue = CType(0D, Decimal)
        Me.txtReportTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtReportTo.NnsMsg = "入力値が不正です"
        Me.txtReportTo.NnsNextFocus = False
        Me.txtReportTo.NnsOnlyChar = ""
        Me.txtReportTo.NnsSelAll = True
        Me.txtReportTo.Nnsﾏｲﾅｽ = False
        Me.txtReportTo.Size = New System.Drawing.Size(120, 26)
        Me.txtReportTo.TabIndex = 8
        Me.txtReportTo.Text = "1234"
        Me.txtReportTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReportFrom
        '
        Me.txtReportFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtReportFrom.Location = New System.Drawing.Point(292, 208)
        Me.txtReportFrom.MaxLength = 4
        Me.txtReportFrom.Name = "txtReportFrom"
        Me.txtReportFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtReportFrom.NnsDecimal = 0
        Me.txtReportFrom.NnsDefault = "0"
        Me.txtReportFrom.NnsErrValue = False
        Me.txtReportFrom.NnsExitCheck = True
        Me.txtReportFrom.NnsFormat = ""
        Me.txtReportFrom.NnsMaxByte = 32767
        Me.txtReportFrom.NnsMaxValue = CType(9999D, Decimal)
        Me.txtReportFrom.NnsMinValue = CType(0D, Decimal)
        Me.txtReportFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtReportFrom.NnsMsg = "入力値が不正です"
        Me.txtReportFrom.NnsNextFocus = True
        Me.txtReportFrom.NnsOnlyChar = ""
        Me.txtReportFrom.NnsSelAll = True
        Me.txtReportFrom.Nnsﾏｲﾅｽ = False
        Me.txtReportFrom.Size = New System.Drawing.Size(120, 26)
        Me.txtReportFrom.TabIndex = 7
        Me.txtReportFrom.Text = "1234"
        Me.txtReportFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMakerTo
        '
        Me.txtMakerTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMakerTo.Location = New System.Drawing.Point(452, 128)
        Me.txtMakerTo.MaxLength = 9
        Me.txtMakerTo.Name = "txtMakerTo"
        Me.txtMakerTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtMakerTo.NnsDecimal = 0
        Me.txtMakerTo.NnsDefault = "0"
        Me.txtMakerTo.NnsErrValue = False
        Me.txtMakerTo.NnsExitCheck = True
        Me.txtMakerTo.NnsFormat = ""
        Me.txtMakerTo.NnsMaxByte = 32767
        Me.txtMakerTo.NnsMaxValue = CType(999999999D, Decimal)
        Me.txtMakerTo.NnsMinValue = CType(0D, Decimal)
        Me.txtMakerTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtMakerTo.NnsMsg = "入力値が不正です"
        Me.txtMakerTo.NnsNextFocus = True
        Me.txtMakerTo.NnsOnlyChar = ""
        Me.txtMakerTo.NnsSelAll = True
        Me.txtMakerTo.Nnsﾏｲﾅｽ = False
        Me.txtMakerTo.Size = New System.Drawing.Size(120, 26)
        Me.txtMakerTo.TabIndex = 4
        Me.txtMakerTo.Text = "123456789"
        Me.txtMakerTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMakerFrom
        '
        Me.txtMakerFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMakerFrom.Location = New System.Drawing.Point(292, 128)
        Me.txtMakerFrom.MaxLength = 9
        Me.txtMakerFrom.Name = "txtMakerFrom"
        Me.txtMakerFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtMakerFrom.NnsDecimal = 0
        Me.txtMakerFrom.NnsDefault = "0"
        Me.txtMakerFrom.NnsErrValue = False
        Me.txtMakerFrom.NnsExitCheck = True
        Me.txtMakerFrom.NnsFormat = ""
        Me.txtMakerFrom.NnsMaxByte = 32767
        Me.txtMakerFrom.NnsMaxValue = CType(999999999D, Decimal)
        Me.txtMakerFrom.NnsMinValue = CType(0D, Decimal)
        Me.txtMakerFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtMakerFrom.NnsMsg = "入力値が不正です"
        Me.txtMakerFrom.NnsNextFocus = True
        Me.txtMakerFrom.NnsOnlyChar = ""
        Me.txtMakerFrom.NnsSelAll = True
        Me.txtMakerFrom.Nnsﾏｲﾅｽ = False
        Me.txtMakerFrom.Size = New System.Drawing.Size(120, 26)
        Me.txtMakerFrom.TabIndex = 3
        Me.txtMakerFrom.Text = "123456789"
        Me.txtMakerFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBumonTo
        '
        Me.txtBumonTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBumonTo.Location = New System.Drawing.Point(452, 88)
        Me.txtBumonTo.MaxLength = 4
        Me.txtBumonTo.Name = "txtBumonTo"
        Me.txtBumonTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtBumonTo.NnsDecimal = 0
        Me.txtBumonTo.NnsDefault = "0"
        Me.txtBumonTo.NnsErrValue = False
        Me.txtBumonTo.NnsExitCheck = True
        Me.txtBumonTo.NnsFormat = ""
        Me.txtBumonTo.NnsMaxByte = 32767
        Me.txtBumonTo.NnsMaxValue = CType(9999D, Decimal)
        Me.txtBumonTo.NnsMinValue = CType(0D, Decimal)
        Me.txtBumonTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtBumonTo.NnsMsg = "入力値が不正です"
        Me.txtBumonTo.NnsNextFocus = True
        Me.txtBumonTo.NnsOnlyChar = ""
        Me.txtBumonTo.NnsSelAll = True
        Me.txtBumonTo.Nnsﾏｲﾅｽ = False
        Me.txtBumonTo.Size = New System.Drawing.Size(120, 26)
        Me.txtBumonTo.TabIndex = 2
        Me.txtBumonTo.Text = "1234"
        Me.txtBumonTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBumonFrom
        '
        Me.txtBumonFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBumonFrom.Location = New System.Drawing.Point(292, 88)
        Me.txtBumonFrom.MaxLength = 4
        Me.txtBumonFrom.Name = "txtBumonFrom"
        Me.txtBumonFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtBumonFrom.NnsDecimal = 0
        Me.txtBumonFrom.NnsDefault = "0"
        Me.txtBumonFrom.NnsErrValue = False
        Me.txtBumonFrom.NnsExitCheck = True
        Me.txtBumonFrom.NnsFormat = ""
        Me.txtBumonFrom.NnsMaxByte = 32767
        Me.txtBumonFrom.NnsMaxValue = CType(9999D, Decimal)
        Me.txtBumonFrom.NnsMinValue = CType(0D, Decimal)
        Me.txtBumonFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.FourArithmeticOperations
        Me.txtBumonFrom.NnsMsg = "入力値が不正です"
        Me.txtBumonFrom.NnsNextFocus = True
        Me.txtBumonFrom.NnsOnlyChar = ""
        Me.txtBumonFrom.NnsSelAll = True
        Me.txtBumonFrom.Nnsﾏｲﾅｽ = False
        Me.txtBumonFrom.Size = New System.Drawing.Size(120, 26)
        Me.txtBumonFrom.TabIndex = 1
        Me.txtBumonFrom.Text = "1234"
        Me.txtBumonFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(100, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(192, 24)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "クラス コード:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(100, 208)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(192, 24)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "レポート コード:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(100, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(192, 24)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "メーカー コード:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(100, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(192, 24)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "部門コード:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaxSendCount
        '
        Me.lblMaxSendCount.AutoSize = True
        Me.lblMaxSendCount.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMaxSendCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMaxSendCount.Location = New System.Drawing.Point(680, 424)
        Me.lblMaxSendCount.Name = "lblMaxSendCount"
        Me.lblMaxSendCount.Size = New System.Drawing.Size(260, 16)
        Me.lblMaxSendCount.TabIndex = 7
        Me.lblMaxSendCount.Text = "送信可能件数は 最大100,000件です。"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(680, 448)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(301, 36)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "対象件数がこれを超える場合は 抽出条件を再設定します。"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(200, 450)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(286, 24)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "対象 商品マスター件数："
        '
        'lbl抽出件数
        '
        Me.lbl抽出件数.BackColor = System.Drawing.Color.White
        Me.lbl抽出件数.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl抽出件数.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl抽出件数.Location = New System.Drawing.Point(496, 448)
        Me.lbl抽出件数.Name = "lbl抽出件数"
        Me.lbl抽出件数.Size = New System.Drawing.Size(128, 32)
        Me.lbl抽出件数.TabIndex = 2
        Me.lbl抽出件数.Text = "123456"
        Me.lbl抽出件数.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(632, 516)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(179, 16)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "（ 部門件数を含む ）"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(796, 560)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(207, 15)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "税情報ﾌｧｲﾙや レシートタイトルは"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(800, 580)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(203, 15)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "F9.指定ファイルの送信で行います"
        '
        'frmH0604MT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblPLU項目)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lbl追加項目)
        Me.Controls.Add(Me.lbl抽出件数)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblMaxSendCount)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cntPanel1)
        Me.Controls.Add(Me.lblPLU件数)
        Me.Controls.Add(Me.lbl商品マスター件数)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.Name = "frmH0604MT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "F0604MT PLUファイルの作成 と 送信"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.cntPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtTenpo As NnsTextBox.NnsTextBox
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblBaudRate As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblPortNum As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lbl商品マスター件数 As Label
    Friend WithEvents lblPLU件数 As Label
    Friend WithEvents cntPanel1 As Panel
    Friend WithEvents lblStatus As Label
    Friend WithEvents lbl09 As Label
    Friend WithEvents lbl07 As Label
    Friend WithEvents pbr1 As ProgressBar
    Friend WithEvents lbl11 As Label
    Friend WithEvents lbl05 As Label
    Friend WithEvents lbl04 As Label
    Friend WithEvents lbl03 As Label
    Friend WithEvents lbl02 As Label
    Friend WithEvents btn11 As Button
    Friend WithEvents btn09 As Button
    Friend WithEvents btn07 As Button
    Friend WithEvents btn05 As Button
    Friend WithEvents btn04 As Button
    Friend WithEvents btn01 As Button
    Friend WithEvents btn02 As Button
    Friend WithEvents btn03 As Button
    Friend WithEvents lbl01 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtBumonFrom As NnsTextBox.NnsTextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtClassTo As NnsTextBox.NnsTextBox
    Friend WithEvents txtClassFrom As NnsTextBox.NnsTextBox
    Friend WithEvents txtReportTo As NnsTextBox.NnsTextBox
    Friend WithEvents txtReportFrom As NnsTextBox.NnsTextBox
    Friend WithEvents txtMakerFrom As NnsTextBox.NnsTextBox
    Friend WithEvents txtBumonTo As NnsTextBox.NnsTextBox
    Friend WithEvents lblMaxSendCount As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents lbl抽出件数 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents txtMakerTo As NnsTextBox.NnsTextBox
    Friend WithEvents lblPLU項目 As Label
    Friend WithEvents lbl追加項目 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents chk在庫 As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label18 As Label

End Class

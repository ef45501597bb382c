<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmSK1232
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mFrmSK1232))
        Me.lblMain = New System.Windows.Forms.Label()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.txtNM = New NnsTextBox.NnsTextBox()
        Me.txtITEM = New NnsTextBox.NnsTextBox()
        Me.mrsSNAME = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.lblSIZEKUBN = New System.Windows.Forms.Label()
        CType(Me.mrsSNAME, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMain
        '
        Me.lblMain.BackColor = System.Drawing.Color.Transparent
        Me.lblMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMain.Location = New System.Drawing.Point(16, 104)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(180, 26)
        Me.lblMain.TabIndex = 0
        Me.lblMain.Text = "アイテム:"
        Me.lblMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.Text = "メインコードを入力してください　１－９９９"
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntHP
        '
        Me.CntHP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CntHP.Location = New System.Drawing.Point(0, 1)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 95)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 60)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'txtNM
        '
        Me.txtNM.AllowDrop = True
        Me.txtNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNM.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNM.Location = New System.Drawing.Point(248, 104)
        Me.txtNM.MaxLength = 20
        Me.txtNM.Name = "txtNM"
        Me.txtNM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.両方
        Me.txtNM.NnsDecimal = 0
        Me.txtNM.NnsDefault = ""
        Me.txtNM.NnsErrValue = False
        Me.txtNM.NnsExitCheck = True
        Me.txtNM.NnsFormat = ""
        Me.txtNM.NnsMaxByte = 20
        Me.txtNM.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtNM.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.ALL
        Me.txtNM.NnsMsg = ""
        Me.txtNM.NnsNextFocus = True
        Me.txtNM.NnsOnlyChar = ""
        Me.txtNM.NnsSelAll = True
        Me.txtNM.Nnsﾏｲﾅｽ = False
        Me.txtNM.ReadOnly = True
        Me.txtNM.Size = New System.Drawing.Size(420, 26)
        Me.txtNM.TabIndex = 2
        Me.txtNM.Tag = "3"
        '
        'txtITEM
        '
        Me.txtITEM.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtITEM.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtITEM.HideSelection = False
        Me.txtITEM.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtITEM.Location = New System.Drawing.Point(196, 104)
        Me.txtITEM.MaxLength = 4
        Me.txtITEM.Name = "txtITEM"
        Me.txtITEM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.両方
        Me.txtITEM.NnsDecimal = 0
        Me.txtITEM.NnsDefault = ""
        Me.txtITEM.NnsErrValue = False
        Me.txtITEM.NnsExitCheck = True
        Me.txtITEM.NnsFormat = ""
        Me.txtITEM.NnsMaxByte = 4
        Me.txtITEM.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtITEM.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtITEM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txtITEM.NnsMsg = "入力は 1-9999です。"
        Me.txtITEM.NnsNextFocus = True
        Me.txtITEM.NnsOnlyChar = ""
        Me.txtITEM.NnsSelAll = False
        Me.txtITEM.Nnsﾏｲﾅｽ = False
        Me.txtITEM.Size = New System.Drawing.Size(50, 26)
        Me.txtITEM.TabIndex = 1
        Me.txtITEM.Tag = "2"
        Me.txtITEM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mrsSNAME
        '
        Me.mrsSNAME.AutoSize = True
        Me.mrsSNAME.Data = CType(resources.GetObject("mrsSNAME.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrsSNAME.EditType = GrapeCity.Win.ElTabelle.EditType.EditMode
        Me.mrsSNAME.ExitOnArrows = True
        Me.mrsSNAME.HResizeTipFormat = ""
        Me.mrsSNAME.Location = New System.Drawing.Point(16, 132)
        Me.mrsSNAME.MaxMRows = 0
        Me.mrsSNAME.Name = "mrsSNAME"
        Me.mrsSNAME.RowFooters.MaxMFooters = 0
        Me.mrsSNAME.RowHeaders.MaxMHeaders = 0
        Me.mrsSNAME.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mrsSNAME.ScrollBarStyle = GrapeCity.Win.ElTabelle.ScrollBarStyle.ThemesAero
        Me.mrsSNAME.ShowScrollTip = System.Windows.Forms.ScrollBars.Vertical
        Me.mrsSNAME.Size = New System.Drawing.Size(975, 450)
        Me.mrsSNAME.TabIndex = 14
        Me.mrsSNAME.Tag = "99"
        Me.mrsSNAME.Text = "MultiRowSheet1"
        '
        'lblSIZEKUBN
        '
        Me.lblSIZEKUBN.BackColor = System.Drawing.Color.Transparent
        Me.lblSIZEKUBN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSIZEKUBN.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSIZEKUBN.Location = New System.Drawing.Point(744, 108)
        Me.lblSIZEKUBN.Name = "lblSIZEKUBN"
        Me.lblSIZEKUBN.Size = New System.Drawing.Size(228, 22)
        Me.lblSIZEKUBN.TabIndex = 15
        Me.lblSIZEKUBN.Text = "アイテム:"
        Me.lblSIZEKUBN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mFrmSK1232
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSIZEKUBN)
        Me.Controls.Add(Me.mrsSNAME)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.txtNM)
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.txtITEM)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "mFrmSK1232"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MTメンテナンス"
        CType(Me.mrsSNAME, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Private WithEvents txtITEM As NnsTextBox.NnsTextBox
    Friend WithEvents lblMain As System.Windows.Forms.Label
    Private WithEvents txtNM As NnsTextBox.NnsTextBox
    Friend WithEvents lblMemo1 As System.Windows.Forms.Label
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents mrsSNAME As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents lblSIZEKUBN As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMs_Get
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
        Me.pnlCond1 = New System.Windows.Forms.Panel()
        Me.lblCond1 = New System.Windows.Forms.Label()
        Me.txtCond1From = New System.Windows.Forms.TextBox()
        Me.lblKara1 = New System.Windows.Forms.Label()
        Me.txtCond1To = New System.Windows.Forms.TextBox()
        Me.pnlCond2 = New System.Windows.Forms.Panel()
        Me.lblCond2 = New System.Windows.Forms.Label()
        Me.txtCond2From = New System.Windows.Forms.TextBox()
        Me.lblKara2 = New System.Windows.Forms.Label()
        Me.txtCond2To = New System.Windows.Forms.TextBox()
        Me.pnlButton = New System.Windows.Forms.Panel()
        Me.btn検索 = New System.Windows.Forms.Button()
        Me.btn選択 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dgvList = New System.Windows.Forms.DataGridView()
        Me.pnlCond1.SuspendLayout()
        Me.pnlCond2.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlCond1
        '
        Me.pnlCond1.Controls.Add(Me.lblCond1)
        Me.pnlCond1.Controls.Add(Me.txtCond1From)
        Me.pnlCond1.Controls.Add(Me.lblKara1)
        Me.pnlCond1.Controls.Add(Me.txtCond1To)
        Me.pnlCond1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCond1.Name = "pnlCond1"
        Me.pnlCond1.Size = New System.Drawing.Size(504, 32)
        '
        'lblCond1
        '
        Me.lblCond1.Location = New System.Drawing.Point(4, 6)
        Me.lblCond1.Name = "lblCond1"
        Me.lblCond1.Size = New System.Drawing.Size(140, 20)
        Me.lblCond1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCond1From
        '
        Me.txtCond1From.Location = New System.Drawing.Point(148, 4)
        Me.txtCond1From.Name = "txtCond1From"
        Me.txtCond1From.Size = New System.Drawing.Size(100, 23)
        '
        'lblKara1
        '
        Me.lblKara1.Location = New System.Drawing.Point(252, 6)
        Me.lblKara1.Name = "lblKara1"
        Me.lblKara1.Size = New System.Drawing.Size(24, 20)
        Me.lblKara1.Text = "～"
        '
        'txtCond1To
        '
        Me.txtCond1To.Location = New System.Drawing.Point(280, 4)
        Me.txtCond1To.Name = "txtCond1To"
        Me.txtCond1To.Size = New System.Drawing.Size(100, 23)
        '
        'pnlCond2
        '
        Me.pnlCond2.Controls.Add(Me.lblCond2)
        Me.pnlCond2.Controls.Add(Me.txtCond2From)
        Me.pnlCond2.Controls.Add(Me.lblKara2)
        Me.pnlCond2.Controls.Add(Me.txtCond2To)
        Me.pnlCond2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCond2.Name = "pnlCond2"
        Me.pnlCond2.Size = New System.Drawing.Size(504, 32)
        '
        'lblCond2
        '
        Me.lblCond2.Location = New System.Drawing.Point(4, 6)
        Me.lblCond2.Name = "lblCond2"
        Me.lblCond2.Size = New System.Drawing.Size(140, 20)
        Me.lblCond2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCond2From
        '
        Me.txtCond2From.Location = New System.Drawing.Point(148, 4)
        Me.txtCond2From.Name = "txtCond2From"
        Me.txtCond2From.Size = New System.Drawing.Size(100, 23)
        '
        'lblKara2
        '
        Me.lblKara2.Location = New System.Drawing.Point(252, 6)
        Me.lblKara2.Name = "lblKara2"
        Me.lblKara2.Size = New System.Drawing.Size(24, 20)
        Me.lblKara2.Text = "～"
        '
        'txtCond2To
        '
        Me.txtCond2To.Location = New System.Drawing.Point(280, 4)
        Me.txtCond2To.Name = "txtCond2To"
        Me.txtCond2To.Size = New System.Drawing.Size(100, 23)
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.btn検索)
        Me.pnlButton.Controls.Add(Me.btn選択)
        Me.pnlButton.Controls.Add(Me.btnCancel)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(504, 44)
        '
        'btn検索
        '
        Me.btn検索.Location = New System.Drawing.Point(8, 6)
        Me.btn検索.Name = "btn検索"
        Me.btn検索.Size = New System.Drawing.Size(100, 32)
        Me.btn検索.Text = "検索"
        '
        'btn選択
        '
        Me.btn選択.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btn選択.Location = New System.Drawing.Point(288, 6)
        Me.btn選択.Name = "btn選択"
        Me.btn選択.Size = New System.Drawing.Size(100, 32)
        Me.btn選択.Text = "選択"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(396, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 32)
        Me.btnCancel.Text = "閉じる"
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvList.MultiSelect = False
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowHeadersVisible = False
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'FrmMs_Get
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(504, 436)
        Me.Controls.Add(Me.dgvList)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.pnlCond2)
        Me.Controls.Add(Me.pnlCond1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMs_Get"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "マスター検索"
        Me.pnlCond1.ResumeLayout(False)
        Me.pnlCond2.ResumeLayout(False)
        Me.pnlButton.ResumeLayout(False)
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCond1 As System.Windows.Forms.Panel
    Friend WithEvents lblCond1 As System.Windows.Forms.Label
    Friend WithEvents txtCond1From As System.Windows.Forms.TextBox
    Friend WithEvents lblKara1 As System.Windows.Forms.Label
    Friend WithEvents txtCond1To As System.Windows.Forms.TextBox
    Friend WithEvents pnlCond2 As System.Windows.Forms.Panel
    Friend WithEvents lblCond2 As System.Windows.Forms.Label
    Friend WithEvents txtCond2From As System.Windows.Forms.TextBox
    Friend WithEvents lblKara2 As System.Windows.Forms.Label
    Friend WithEvents txtCond2To As System.Windows.Forms.TextBox
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btn検索 As System.Windows.Forms.Button
    Friend WithEvents btn選択 As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
End Class

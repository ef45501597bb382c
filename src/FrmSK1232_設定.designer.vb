<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSK1232_設定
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
        Me.lblメンテMode = New System.Windows.Forms.Label()
        Me.cmbメンテMode = New System.Windows.Forms.ComboBox()
        Me.chk実行chk = New System.Windows.Forms.CheckBox()
        Me.lbl検索 = New System.Windows.Forms.Label()
        Me.nud検索 = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblメンテMode
        '
        Me.lblメンテMode.Location = New System.Drawing.Point(12, 18)
        Me.lblメンテMode.Name = "lblメンテMode"
        Me.lblメンテMode.Size = New System.Drawing.Size(140, 20)
        Me.lblメンテMode.Text = "起動時の処理:"
        '
        'cmbメンテMode
        '
        Me.cmbメンテMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbメンテMode.Items.AddRange(New Object() {"0 フリー", "1 新規", "2 変更"})
        Me.cmbメンテMode.Location = New System.Drawing.Point(156, 15)
        Me.cmbメンテMode.Name = "cmbメンテMode"
        Me.cmbメンテMode.Size = New System.Drawing.Size(120, 24)
        '
        'chk実行chk
        '
        Me.chk実行chk.Location = New System.Drawing.Point(12, 50)
        Me.chk実行chk.Name = "chk実行chk"
        Me.chk実行chk.Size = New System.Drawing.Size(264, 24)
        Me.chk実行chk.Text = "実行前に確認する"
        '
        'lbl検索
        '
        Me.lbl検索.Location = New System.Drawing.Point(12, 88)
        Me.lbl検索.Name = "lbl検索"
        Me.lbl検索.Size = New System.Drawing.Size(140, 20)
        Me.lbl検索.Text = "検索:"
        '
        'nud検索
        '
        Me.nud検索.Location = New System.Drawing.Point(156, 85)
        Me.nud検索.Name = "nud検索"
        Me.nud検索.Size = New System.Drawing.Size(120, 23)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(76, 126)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 32)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(176, 126)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 32)
        Me.btnCancel.Text = "取消"
        '
        'FrmSK1232_設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 170)
        Me.Controls.Add(Me.lblメンテMode)
        Me.Controls.Add(Me.cmbメンテMode)
        Me.Controls.Add(Me.chk実行chk)
        Me.Controls.Add(Me.lbl検索)
        Me.Controls.Add(Me.nud検索)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSK1232_設定"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblメンテMode As System.Windows.Forms.Label
    Friend WithEvents cmbメンテMode As System.Windows.Forms.ComboBox
    Friend WithEvents chk実行chk As System.Windows.Forms.CheckBox
    Friend WithEvents lbl検索 As System.Windows.Forms.Label
    Friend WithEvents nud検索 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class

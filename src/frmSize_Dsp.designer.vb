<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSize_Dsp
    Inherits FrmMs_Get

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmSize_Dsp
        '
        Me.ClientSize = New System.Drawing.Size(760, 476)
        Me.Name = "frmSize_Dsp"
        Me.Text = "サイズ区分一覧"
        Me.ResumeLayout(False)

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMemo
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtKekkaMemo = New System.Windows.Forms.TextBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.txtYosoMemo = New System.Windows.Forms.TextBox()
        Me.lstUmaName = New System.Windows.Forms.ListBox()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CausesValidation = False
        Me.Label1.Location = New System.Drawing.Point(10, 161)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "レース後メモ"
        '
        'txtKekkaMemo
        '
        Me.txtKekkaMemo.BackColor = System.Drawing.Color.White
        Me.txtKekkaMemo.CausesValidation = False
        Me.txtKekkaMemo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKekkaMemo.Location = New System.Drawing.Point(12, 176)
        Me.txtKekkaMemo.MaxLength = 0
        Me.txtKekkaMemo.Multiline = True
        Me.txtKekkaMemo.Name = "txtKekkaMemo"
        Me.txtKekkaMemo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtKekkaMemo.Size = New System.Drawing.Size(460, 131)
        Me.txtKekkaMemo.TabIndex = 11
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOk.Location = New System.Drawing.Point(269, 313)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(107, 21)
        Me.cmdOk.TabIndex = 12
        Me.cmdOk.Text = "保存"
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.CausesValidation = False
        Me.lblMemo.Location = New System.Drawing.Point(12, 14)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(46, 12)
        Me.lblMemo.TabIndex = 14
        Me.lblMemo.Text = "予想メモ"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(382, 313)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(91, 21)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "閉じる"
        '
        'txtYosoMemo
        '
        Me.txtYosoMemo.BackColor = System.Drawing.Color.White
        Me.txtYosoMemo.CausesValidation = False
        Me.txtYosoMemo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYosoMemo.Location = New System.Drawing.Point(12, 29)
        Me.txtYosoMemo.MaxLength = 0
        Me.txtYosoMemo.Multiline = True
        Me.txtYosoMemo.Name = "txtYosoMemo"
        Me.txtYosoMemo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtYosoMemo.Size = New System.Drawing.Size(460, 129)
        Me.txtYosoMemo.TabIndex = 10
        '
        'lstUmaName
        '
        Me.lstUmaName.FormattingEnabled = True
        Me.lstUmaName.ItemHeight = 12
        Me.lstUmaName.Location = New System.Drawing.Point(478, 29)
        Me.lstUmaName.Name = "lstUmaName"
        Me.lstUmaName.Size = New System.Drawing.Size(132, 220)
        Me.lstUmaName.TabIndex = 16
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(478, 253)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(131, 21)
        Me.cmdCopy.TabIndex = 17
        Me.cmdCopy.Text = "馬名をｸﾘｯﾌﾟﾎﾞｰﾄﾞへ"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'frmMemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(622, 344)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.lstUmaName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtKekkaMemo)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblMemo)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtYosoMemo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmMemo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "メモ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtKekkaMemo As System.Windows.Forms.TextBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents txtYosoMemo As System.Windows.Forms.TextBox
    Friend WithEvents lstUmaName As System.Windows.Forms.ListBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
End Class

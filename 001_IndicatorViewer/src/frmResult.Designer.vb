<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResult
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResult))
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lstResult = New System.Windows.Forms.ListView()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.lblRap = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnNerai = New System.Windows.Forms.Button()
        Me.lblKOLComment = New System.Windows.Forms.TextBox()
        Me.lblKOLMemo = New System.Windows.Forms.TextBox()
        Me.txtMemoKekka = New System.Windows.Forms.TextBox()
        Me.txtMemoYoso = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSaveMemo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.Navy
        Me.lblHeader.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHeader.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.White
        Me.lblHeader.Location = New System.Drawing.Point(1, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(935, 24)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstResult
        '
        Me.lstResult.Location = New System.Drawing.Point(1, 24)
        Me.lstResult.Name = "lstResult"
        Me.lstResult.Size = New System.Drawing.Size(935, 261)
        Me.lstResult.TabIndex = 1
        Me.lstResult.UseCompatibleStateImageBehavior = False
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(850, 589)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(86, 19)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblFooter
        '
        Me.lblFooter.BackColor = System.Drawing.Color.Navy
        Me.lblFooter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFooter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFooter.ForeColor = System.Drawing.Color.White
        Me.lblFooter.Location = New System.Drawing.Point(1, 284)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(935, 23)
        Me.lblFooter.TabIndex = 3
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRap
        '
        Me.lblRap.BackColor = System.Drawing.Color.White
        Me.lblRap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRap.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRap.ForeColor = System.Drawing.Color.Black
        Me.lblRap.Location = New System.Drawing.Point(1, 307)
        Me.lblRap.Name = "lblRap"
        Me.lblRap.Size = New System.Drawing.Size(935, 18)
        Me.lblRap.TabIndex = 4
        Me.lblRap.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(-1, 338)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "騎手・厩舎コメント"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(-1, 452)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "次走へのメモ"
        '
        'btnNerai
        '
        Me.btnNerai.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNerai.Location = New System.Drawing.Point(814, 328)
        Me.btnNerai.Name = "btnNerai"
        Me.btnNerai.Size = New System.Drawing.Size(122, 19)
        Me.btnNerai.TabIndex = 9
        Me.btnNerai.Text = "狙い馬に設定"
        Me.btnNerai.UseVisualStyleBackColor = True
        '
        'lblKOLComment
        '
        Me.lblKOLComment.BackColor = System.Drawing.Color.Gainsboro
        Me.lblKOLComment.Location = New System.Drawing.Point(1, 353)
        Me.lblKOLComment.Multiline = True
        Me.lblKOLComment.Name = "lblKOLComment"
        Me.lblKOLComment.ReadOnly = True
        Me.lblKOLComment.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.lblKOLComment.Size = New System.Drawing.Size(465, 90)
        Me.lblKOLComment.TabIndex = 10
        '
        'lblKOLMemo
        '
        Me.lblKOLMemo.BackColor = System.Drawing.Color.Gainsboro
        Me.lblKOLMemo.Location = New System.Drawing.Point(1, 467)
        Me.lblKOLMemo.Multiline = True
        Me.lblKOLMemo.Name = "lblKOLMemo"
        Me.lblKOLMemo.ReadOnly = True
        Me.lblKOLMemo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.lblKOLMemo.Size = New System.Drawing.Size(465, 90)
        Me.lblKOLMemo.TabIndex = 11
        '
        'txtMemoKekka
        '
        Me.txtMemoKekka.Location = New System.Drawing.Point(485, 467)
        Me.txtMemoKekka.Multiline = True
        Me.txtMemoKekka.Name = "txtMemoKekka"
        Me.txtMemoKekka.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMemoKekka.Size = New System.Drawing.Size(451, 90)
        Me.txtMemoKekka.TabIndex = 13
        '
        'txtMemoYoso
        '
        Me.txtMemoYoso.BackColor = System.Drawing.Color.Gainsboro
        Me.txtMemoYoso.Location = New System.Drawing.Point(485, 353)
        Me.txtMemoYoso.Multiline = True
        Me.txtMemoYoso.Name = "txtMemoYoso"
        Me.txtMemoYoso.ReadOnly = True
        Me.txtMemoYoso.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMemoYoso.Size = New System.Drawing.Size(451, 90)
        Me.txtMemoYoso.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(483, 338)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "予想メモ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(483, 452)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "レース後メモ"
        '
        'btnSaveMemo
        '
        Me.btnSaveMemo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSaveMemo.Location = New System.Drawing.Point(814, 564)
        Me.btnSaveMemo.Name = "btnSaveMemo"
        Me.btnSaveMemo.Size = New System.Drawing.Size(122, 19)
        Me.btnSaveMemo.TabIndex = 16
        Me.btnSaveMemo.Text = "レース後メモを保存"
        Me.btnSaveMemo.UseVisualStyleBackColor = True
        '
        'frmResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(935, 611)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSaveMemo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMemoKekka)
        Me.Controls.Add(Me.txtMemoYoso)
        Me.Controls.Add(Me.lblKOLMemo)
        Me.Controls.Add(Me.lblKOLComment)
        Me.Controls.Add(Me.btnNerai)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRap)
        Me.Controls.Add(Me.lblFooter)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lstResult)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResult"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "レース結果"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lstResult As System.Windows.Forms.ListView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblFooter As System.Windows.Forms.Label
    Friend WithEvents lblRap As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnNerai As System.Windows.Forms.Button
    Friend WithEvents lblKOLComment As System.Windows.Forms.TextBox
    Friend WithEvents lblKOLMemo As System.Windows.Forms.TextBox
    Friend WithEvents txtMemoKekka As System.Windows.Forms.TextBox
    Friend WithEvents txtMemoYoso As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSaveMemo As System.Windows.Forms.Button
End Class

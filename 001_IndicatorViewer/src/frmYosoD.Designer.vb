<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYosoD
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
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblRaceName = New System.Windows.Forms.Label()
        Me.dgvDen = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbJishindo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblJishindo = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCopyMark = New System.Windows.Forms.Button()
        Me.btnCopyMemo = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.馬 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.馬名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.騎手 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ビューワ印 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.印 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.コメント = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvDen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(6, 18)
        Me.txtComment.MaxLength = 200
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(444, 102)
        Me.txtComment.TabIndex = 12
        Me.txtComment.WordWrap = False
        '
        'lblRaceName
        '
        Me.lblRaceName.BackColor = System.Drawing.Color.Transparent
        Me.lblRaceName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRaceName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRaceName.Location = New System.Drawing.Point(12, 9)
        Me.lblRaceName.Name = "lblRaceName"
        Me.lblRaceName.Size = New System.Drawing.Size(763, 20)
        Me.lblRaceName.TabIndex = 11
        Me.lblRaceName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvDen
        '
        Me.dgvDen.AllowUserToAddRows = False
        Me.dgvDen.AllowUserToDeleteRows = False
        Me.dgvDen.AllowUserToResizeColumns = False
        Me.dgvDen.AllowUserToResizeRows = False
        Me.dgvDen.BackgroundColor = System.Drawing.Color.Silver
        Me.dgvDen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.馬, Me.馬名, Me.騎手, Me.ビューワ印, Me.印, Me.コメント})
        Me.dgvDen.Location = New System.Drawing.Point(12, 29)
        Me.dgvDen.MultiSelect = False
        Me.dgvDen.Name = "dgvDen"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDen.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvDen.RowHeadersVisible = False
        Me.dgvDen.RowTemplate.Height = 21
        Me.dgvDen.ShowEditingIcon = False
        Me.dgvDen.Size = New System.Drawing.Size(763, 413)
        Me.dgvDen.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.cmbJishindo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblJishindo)
        Me.GroupBox1.Location = New System.Drawing.Point(474, 470)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(229, 80)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "自信度"
        '
        'cmbJishindo
        '
        Me.cmbJishindo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJishindo.FormattingEnabled = True
        Me.cmbJishindo.Items.AddRange(New Object() {"", "A", "B", "C", "D", "E"})
        Me.cmbJishindo.Location = New System.Drawing.Point(174, 48)
        Me.cmbJishindo.Name = "cmbJishindo"
        Me.cmbJishindo.Size = New System.Drawing.Size(40, 20)
        Me.cmbJishindo.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "ビューワでの自信度"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 12)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "競馬予想Ｄに設定する自信度"
        '
        'lblJishindo
        '
        Me.lblJishindo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJishindo.Location = New System.Drawing.Point(174, 20)
        Me.lblJishindo.Name = "lblJishindo"
        Me.lblJishindo.Size = New System.Drawing.Size(40, 21)
        Me.lblJishindo.TabIndex = 17
        Me.lblJishindo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(474, 559)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(184, 43)
        Me.btnSave.TabIndex = 14
        Me.btnSave.Text = "競馬予想Ｄへ予想登録"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCopyMark
        '
        Me.btnCopyMark.Location = New System.Drawing.Point(474, 442)
        Me.btnCopyMark.Name = "btnCopyMark"
        Me.btnCopyMark.Size = New System.Drawing.Size(301, 22)
        Me.btnCopyMark.TabIndex = 15
        Me.btnCopyMark.Text = "指数ﾋﾞｭｰﾜで付けた予想印を競馬予想Ｄの予想印へｺﾋﾟｰ"
        Me.btnCopyMark.UseVisualStyleBackColor = True
        '
        'btnCopyMemo
        '
        Me.btnCopyMemo.Location = New System.Drawing.Point(165, 126)
        Me.btnCopyMemo.Name = "btnCopyMemo"
        Me.btnCopyMemo.Size = New System.Drawing.Size(285, 22)
        Me.btnCopyMemo.TabIndex = 18
        Me.btnCopyMemo.Text = "指数ﾋﾞｭｰﾜに書いた予想ﾒﾓをｸﾘｯﾌﾟﾎﾞｰﾄﾞへｺﾋﾟｰ"
        Me.btnCopyMemo.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.txtComment)
        Me.GroupBox2.Controls.Add(Me.btnCopyMemo)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 448)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 154)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "競馬予想Ｄの「予想の見解・買い目など」"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(672, 559)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(103, 43)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        '馬
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.NullValue = Nothing
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.馬.DefaultCellStyle = DataGridViewCellStyle8
        Me.馬.HeaderText = "馬"
        Me.馬.Name = "馬"
        Me.馬.ReadOnly = True
        Me.馬.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.馬.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.馬.Width = 20
        '
        '馬名
        '
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.馬名.DefaultCellStyle = DataGridViewCellStyle9
        Me.馬名.HeaderText = "馬名"
        Me.馬名.Name = "馬名"
        Me.馬名.ReadOnly = True
        Me.馬名.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.馬名.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.馬名.Width = 120
        '
        '騎手
        '
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.騎手.DefaultCellStyle = DataGridViewCellStyle10
        Me.騎手.HeaderText = "騎手"
        Me.騎手.Name = "騎手"
        Me.騎手.ReadOnly = True
        Me.騎手.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.騎手.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.騎手.Width = 45
        '
        'ビューワ印
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.ビューワ印.DefaultCellStyle = DataGridViewCellStyle11
        Me.ビューワ印.HeaderText = "ﾋﾞｭｰﾜの印"
        Me.ビューワ印.Name = "ビューワ印"
        Me.ビューワ印.ReadOnly = True
        Me.ビューワ印.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ビューワ印.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ビューワ印.Width = 70
        '
        '印
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.印.DefaultCellStyle = DataGridViewCellStyle12
        Me.印.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.印.HeaderText = "予想Dの印"
        Me.印.Items.AddRange(New Object() {"", "◎", "○", "▲", "△", "注", "消"})
        Me.印.Name = "印"
        Me.印.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.印.Width = 70
        '
        'コメント
        '
        DataGridViewCellStyle13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.コメント.DefaultCellStyle = DataGridViewCellStyle13
        Me.コメント.HeaderText = "競馬予想Ｄの「短評」"
        Me.コメント.MaxInputLength = 32
        Me.コメント.Name = "コメント"
        Me.コメント.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.コメント.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.コメント.Width = 420
        '
        'frmYosoD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(781, 614)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCopyMark)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblRaceName)
        Me.Controls.Add(Me.dgvDen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYosoD"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "競馬予想Ｄ　予想登録"
        CType(Me.dgvDen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblRaceName As System.Windows.Forms.Label
    Friend WithEvents dgvDen As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCopyMark As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblJishindo As System.Windows.Forms.Label
    Friend WithEvents cmbJishindo As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCopyMemo As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents 馬 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 馬名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 騎手 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ビューワ印 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 印 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents コメント As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdoSeisekiRight = New System.Windows.Forms.RadioButton()
        Me.rdoSeisekiLeft = New System.Windows.Forms.RadioButton()
        Me.gboxColor = New System.Windows.Forms.GroupBox()
        Me.btnColorDefault = New System.Windows.Forms.Button()
        Me.chkAntiAlias = New System.Windows.Forms.CheckBox()
        Me.chkShadow = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBackI = New System.Windows.Forms.Button()
        Me.btnForeH2 = New System.Windows.Forms.Button()
        Me.btnForeH1 = New System.Windows.Forms.Button()
        Me.btnForeN = New System.Windows.Forms.Button()
        Me.btnBackD = New System.Windows.Forms.Button()
        Me.btnBackT = New System.Windows.Forms.Button()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtCourseBiasDir = New System.Windows.Forms.TextBox()
        Me.btnCourseBiasDir = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gboxColor.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(342, 541)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 9
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "ｷｬﾝｾﾙ"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.rdoSeisekiRight)
        Me.GroupBox1.Controls.Add(Me.rdoSeisekiLeft)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(473, 94)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "成績欄の並び順"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(271, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "前走 2走前 3走前 4走前 5走前"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(173, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "5走前 4走前 3走前 2走前 前走"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rdoSeisekiRight
        '
        Me.rdoSeisekiRight.AutoSize = True
        Me.rdoSeisekiRight.Location = New System.Drawing.Point(33, 30)
        Me.rdoSeisekiRight.Name = "rdoSeisekiRight"
        Me.rdoSeisekiRight.Size = New System.Drawing.Size(119, 16)
        Me.rdoSeisekiRight.TabIndex = 0
        Me.rdoSeisekiRight.TabStop = True
        Me.rdoSeisekiRight.Text = "近走を右から表示"
        Me.rdoSeisekiRight.UseVisualStyleBackColor = True
        '
        'rdoSeisekiLeft
        '
        Me.rdoSeisekiLeft.AutoSize = True
        Me.rdoSeisekiLeft.Location = New System.Drawing.Point(259, 30)
        Me.rdoSeisekiLeft.Name = "rdoSeisekiLeft"
        Me.rdoSeisekiLeft.Size = New System.Drawing.Size(119, 16)
        Me.rdoSeisekiLeft.TabIndex = 0
        Me.rdoSeisekiLeft.TabStop = True
        Me.rdoSeisekiLeft.Text = "近走を左から表示"
        Me.rdoSeisekiLeft.UseVisualStyleBackColor = True
        '
        'gboxColor
        '
        Me.gboxColor.BackColor = System.Drawing.Color.Transparent
        Me.gboxColor.Controls.Add(Me.btnColorDefault)
        Me.gboxColor.Controls.Add(Me.chkAntiAlias)
        Me.gboxColor.Controls.Add(Me.chkShadow)
        Me.gboxColor.Controls.Add(Me.Label1)
        Me.gboxColor.Controls.Add(Me.btnBackI)
        Me.gboxColor.Controls.Add(Me.btnForeH2)
        Me.gboxColor.Controls.Add(Me.btnForeH1)
        Me.gboxColor.Controls.Add(Me.btnForeN)
        Me.gboxColor.Controls.Add(Me.btnBackD)
        Me.gboxColor.Controls.Add(Me.btnBackT)
        Me.gboxColor.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gboxColor.Location = New System.Drawing.Point(12, 112)
        Me.gboxColor.Name = "gboxColor"
        Me.gboxColor.Size = New System.Drawing.Size(473, 321)
        Me.gboxColor.TabIndex = 2
        Me.gboxColor.TabStop = False
        Me.gboxColor.Text = "馬柱の色"
        '
        'btnColorDefault
        '
        Me.btnColorDefault.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnColorDefault.Location = New System.Drawing.Point(337, 290)
        Me.btnColorDefault.Name = "btnColorDefault"
        Me.btnColorDefault.Size = New System.Drawing.Size(119, 25)
        Me.btnColorDefault.TabIndex = 68
        Me.btnColorDefault.Text = "初期設定に戻す"
        Me.btnColorDefault.UseVisualStyleBackColor = True
        '
        'chkAntiAlias
        '
        Me.chkAntiAlias.AutoSize = True
        Me.chkAntiAlias.Location = New System.Drawing.Point(19, 254)
        Me.chkAntiAlias.Name = "chkAntiAlias"
        Me.chkAntiAlias.Size = New System.Drawing.Size(408, 40)
        Me.chkAntiAlias.TabIndex = 11
        Me.chkAntiAlias.Text = "文字をアンチエイリアス化する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（アンチエイリアス化するとギザギザのない綺麗な文字にはなりますが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ぼやけて" &
    "見づらいと感じられるかもしれません）"
        Me.chkAntiAlias.UseVisualStyleBackColor = True
        '
        'chkShadow
        '
        Me.chkShadow.AutoSize = True
        Me.chkShadow.Location = New System.Drawing.Point(19, 220)
        Me.chkShadow.Name = "chkShadow"
        Me.chkShadow.Size = New System.Drawing.Size(408, 28)
        Me.chkShadow.TabIndex = 8
        Me.chkShadow.Text = "文字に影をつける" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（文字が淡色系の場合は影を付けた方が見やすくなる場合があります）"
        Me.chkShadow.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(116, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(329, 48)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "「通常の指数」は邪魔にならないような目立たない色に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「優秀な指数」は見やすい色、「非常に優秀な指数」は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "か" &
    "なりきわだって目立つ色に設定することをお勧めします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（「通常の指数」は見づらいくらいが良いです。）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBackI
        '
        Me.btnBackI.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackI.Location = New System.Drawing.Point(373, 18)
        Me.btnBackI.Name = "btnBackI"
        Me.btnBackI.Size = New System.Drawing.Size(84, 25)
        Me.btnBackI.TabIndex = 4
        Me.btnBackI.Text = "強調背景色"
        Me.btnBackI.UseVisualStyleBackColor = True
        '
        'btnForeH2
        '
        Me.btnForeH2.Location = New System.Drawing.Point(6, 85)
        Me.btnForeH2.Name = "btnForeH2"
        Me.btnForeH2.Size = New System.Drawing.Size(175, 25)
        Me.btnForeH2.TabIndex = 7
        Me.btnForeH2.Text = "優秀な指数の文字色"
        Me.btnForeH2.UseVisualStyleBackColor = True
        '
        'btnForeH1
        '
        Me.btnForeH1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnForeH1.Location = New System.Drawing.Point(6, 116)
        Me.btnForeH1.Name = "btnForeH1"
        Me.btnForeH1.Size = New System.Drawing.Size(175, 25)
        Me.btnForeH1.TabIndex = 67
        Me.btnForeH1.Text = "非常に優秀な指数の文字色"
        Me.btnForeH1.UseVisualStyleBackColor = True
        '
        'btnForeN
        '
        Me.btnForeN.Location = New System.Drawing.Point(6, 54)
        Me.btnForeN.Name = "btnForeN"
        Me.btnForeN.Size = New System.Drawing.Size(175, 25)
        Me.btnForeN.TabIndex = 5
        Me.btnForeN.Text = "通常の指数の文字色"
        Me.btnForeN.UseVisualStyleBackColor = True
        '
        'btnBackD
        '
        Me.btnBackD.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackD.Location = New System.Drawing.Point(283, 18)
        Me.btnBackD.Name = "btnBackD"
        Me.btnBackD.Size = New System.Drawing.Size(84, 25)
        Me.btnBackD.TabIndex = 3
        Me.btnBackD.Text = "ダの背景色"
        Me.btnBackD.UseVisualStyleBackColor = True
        '
        'btnBackT
        '
        Me.btnBackT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackT.Location = New System.Drawing.Point(191, 18)
        Me.btnBackT.Name = "btnBackT"
        Me.btnBackT.Size = New System.Drawing.Size(84, 25)
        Me.btnBackT.TabIndex = 2
        Me.btnBackT.Text = "芝の背景色"
        Me.btnBackT.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.btnCourseBiasDir)
        Me.GroupBox2.Controls.Add(Me.txtCourseBiasDir)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 439)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(473, 95)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "枠別脚質別複勝率のインストール場所"
        '
        'txtCourseBiasDir
        '
        Me.txtCourseBiasDir.Location = New System.Drawing.Point(19, 18)
        Me.txtCourseBiasDir.Name = "txtCourseBiasDir"
        Me.txtCourseBiasDir.ReadOnly = True
        Me.txtCourseBiasDir.Size = New System.Drawing.Size(348, 19)
        Me.txtCourseBiasDir.TabIndex = 0
        '
        'btnCourseBiasDir
        '
        Me.btnCourseBiasDir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCourseBiasDir.Location = New System.Drawing.Point(372, 15)
        Me.btnCourseBiasDir.Name = "btnCourseBiasDir"
        Me.btnCourseBiasDir.Size = New System.Drawing.Size(84, 25)
        Me.btnCourseBiasDir.TabIndex = 3
        Me.btnCourseBiasDir.Text = "場所を指定"
        Me.btnCourseBiasDir.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(413, 48)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "枠別脚質別複勝率（フリーソフト）をインストールしている場合には" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここでインストー" &
    "ル場所を指定しておくと、インジケータ指数ビューワから" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "簡単に枠別脚質別複勝率を参照することが出来るようになります。" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（枠別脚質別複勝率は競馬インジケータWebサイトにて入手出来ます）"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(497, 572)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gboxColor)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gboxColor.ResumeLayout(False)
        Me.gboxColor.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSeisekiRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSeisekiLeft As System.Windows.Forms.RadioButton
    Friend WithEvents gboxColor As System.Windows.Forms.GroupBox
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents btnBackT As System.Windows.Forms.Button
    Friend WithEvents btnBackD As System.Windows.Forms.Button
    Friend WithEvents btnForeN As System.Windows.Forms.Button
    Friend WithEvents btnForeH2 As System.Windows.Forms.Button
    Friend WithEvents btnForeH1 As System.Windows.Forms.Button
    Friend WithEvents btnBackI As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkShadow As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntiAlias As System.Windows.Forms.CheckBox
    Friend WithEvents btnColorDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCourseBiasDir As System.Windows.Forms.Button
    Friend WithEvents txtCourseBiasDir As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class

''' <summary>
''' A settings dialog where the user picks racecard colours, shadow and anti-aliasing, previewed
''' live on a 3×3 sample grid, and picks the CourseBias.exe program file. Each colour is kept in a
''' backing field that the caller can read or write through the public properties, and the setters
''' also repaint the grid. The colour buttons route through ChangeBack and ChangeFore, which write
''' the chosen colour straight into those fields by reference. Closing is allowed only after OK or
''' Cancel has set the isClose flag, which Load resets so the dialog can be shown again.
''' </summary>
Public Class frmConfig
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"
    ''' <summary>
    ''' The preview grid is created here, but its layout is set in the constructor and it is added
    ''' to gboxColor only after InitializeComponent, so the designer never sees it.
    ''' </summary>
    Private grid As New SpreadControl.SpreadControl
    ''' <summary>
    ''' Gatekeeper for FormClosing: it stays False until OK or Cancel sets it, so the title-bar
    ''' close button and Alt+F4 are refused.
    ''' </summary>
    Private isClose As Boolean = False

#End Region

#Region "プロパティ"
    Private _BackT As Color
    Public Property BackT() As Color
        Get
            Return _BackT
        End Get
        Set(value As Color)
            _BackT = value
            ' Every cell of column 0 is painted, so all three sample rows show the same background
            ' for that column.
            For i As Integer = 0 To grid.Rows - 1
                grid.cellBackColor(i, 0, value)
            Next
        End Set
    End Property

    Private _BackD As Color
    Public Property BackD() As Color
        Get
            Return _BackD
        End Get
        Set(value As Color)
            _BackD = value
            For i As Integer = 0 To grid.Rows - 1
                grid.cellBackColor(i, 1, value)
            Next
        End Set
    End Property

    Private _BackI As Color
    Public Property BackI() As Color
        Get
            Return _BackI
        End Get
        Set(value As Color)
            _BackI = value
            For i As Integer = 0 To grid.Rows - 1
                grid.cellBackColor(i, 2, value)
            Next
        End Set
    End Property

    Private _ForeN As Color
    Public Property ForeN() As Color
        Get
            Return _ForeN
        End Get
        Set(value As Color)
            _ForeN = value
            ' The foreground loop runs across the columns of a single row, while the background
            ' setters run down the rows of a single column.
            For i As Integer = 0 To grid.Columns - 1
                grid.cellForeColor(0, i, value)
            Next
        End Set
    End Property

    Private _ForeH2 As Color
    Public Property ForeH2() As Color
        Get
            Return _ForeH2
        End Get
        Set(value As Color)
            _ForeH2 = value
            For i As Integer = 0 To grid.Columns - 1
                grid.cellForeColor(1, i, value)
            Next
        End Set
    End Property

    Private _ForeH1 As Color
    Public Property ForeH1() As Color
        Get
            Return _ForeH1
        End Get
        Set(value As Color)
            _ForeH1 = value
            For i As Integer = 0 To grid.Columns - 1
                grid.cellForeColor(2, i, value)
            Next
        End Set
    End Property

    Private _IsShadow As Boolean
    Public Property IsShadow() As Boolean
        Get
            Return _IsShadow
        End Get
        Set(value As Boolean)
            _IsShadow = value
            ' The field and the grid are kept in step here, and the checkbox handlers below keep
            ' them in step the same way.
            grid.IsShadow = value
        End Set
    End Property

    Private _IsAntiAlias As Boolean
    Public Property IsAntiAlias() As Boolean
        Get
            Return _IsAntiAlias
        End Get
        Set(value As Boolean)
            _IsAntiAlias = value
            grid.IsAntiAlias = value
        End Set
    End Property

#End Region

#Region "コンストラクタ"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'サンプルの馬柱を作成する
        grid.Columns = 3
        ' With three rows and three columns, row i is one quality level and column i is one course
        ' kind, so every combination of colours can be previewed.
        grid.Rows = 3
        grid.IsBorder = True  '罫線を表示する
        ' The grid is placed to the right of the foreground buttons and below the background
        ' buttons, each with a 10-pixel gap, so it depends on the designer positions of those
        ' buttons.
        grid.Left = btnForeN.Left + btnForeN.Width + 10
        grid.Top = btnBackT.Top + btnBackT.Height + 10
        grid.ColumnHeadersVisible = False
        grid.RowHeadersVisible = False
        grid.Column(0).HeaderText = "　　　　芝"
        grid.Column(1).HeaderText = "　　　ダート"
        grid.Column(2).HeaderText = "　　強調表示時"

        For i As Integer = 0 To grid.Columns - 1
            grid.Column(i).Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
            grid.Column(i).PreferredColumnWidth = 90
            grid(0, i) = "通常の指数のとき"
            grid(1, i) = "優秀な指数のとき"
            grid(2, i) = "非常に優秀な指数のとき"
        Next
        ' The width leaves one pixel beyond the three 90-pixel columns (3 × 90 = 270).
        grid.Width = 271

        For i As Integer = 0 To grid.Rows - 1
            grid.Row(i).PreferredRowHeight = 30
        Next
        ' The height likewise leaves one pixel beyond the three 30-pixel rows (3 × 30 = 90).
        grid.Height = 91
        ' Layout is suspended while the grid is added and then resumed with False, so no immediate
        ' layout pass is forced.
        Me.gboxColor.SuspendLayout()
        Me.gboxColor.Controls.Add(Me.grid)
        Me.gboxColor.ResumeLayout(False)

    End Sub
#End Region

#Region "イベントハンドラ"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The flag must be set before Close, otherwise FormClosing would cancel the close.
        isClose = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        isClose = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnBackT_Click(sender As Object, e As EventArgs) Handles btnBackT.Click
        ' The backing field is passed ByRef, so ChangeBack updates it directly without going
        ' through the BackT setter.
        ChangeBack(0, _BackT)
    End Sub

    Private Sub btnBackD_Click(sender As Object, e As EventArgs) Handles btnBackD.Click
        ChangeBack(1, _BackD)
    End Sub

    Private Sub btnBackI_Click(sender As Object, e As EventArgs) Handles btnBackI.Click
        ChangeBack(2, _BackI)
    End Sub

    Private Sub btnForeN_Click(sender As Object, e As EventArgs) Handles btnForeN.Click
        ChangeFore(0, _ForeN)
    End Sub

    Private Sub btnForeH2_Click(sender As Object, e As EventArgs) Handles btnForeH2.Click
        ChangeFore(1, _ForeH2)
    End Sub

    Private Sub btnForeH1_Click(sender As Object, e As EventArgs) Handles btnForeH1.Click
        ChangeFore(2, _ForeH1)
    End Sub

    ''' <summary>
    ''' The dialog opens preloaded with the current colour. If the user cancels, neither the grid
    ''' nor the field changes.
    ''' </summary>
    Private Sub ChangeBack(col As Integer, ByRef color As Color)
        ColorDialog.FullOpen = True
        ColorDialog.Color = color
        '・OKボタンがクリックされたとき、選択された色を表示する
        If ColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For i As Integer = 0 To grid.Rows - 1
                grid.cellBackColor(i, col, ColorDialog.Color)
            Next
            ' Writing through ByRef stores the pick into whichever backing field the caller
            ' passed, for example _BackT when col is 0.
            color = ColorDialog.Color
        End If
    End Sub

    Private Sub ChangeFore(row As Integer, ByRef color As Color)
        ColorDialog.FullOpen = True
        ColorDialog.Color = color
        '・OKボタンがクリックされたとき、選択された色を表示する
        If ColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For i As Integer = 0 To grid.Columns - 1
                grid.cellForeColor(row, i, ColorDialog.Color)
            Next
            color = ColorDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Only closes started after OK or Cancel get through; every other close request is cancelled.
    ''' </summary>
    Private Sub frmConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not isClose Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The flag is reset on each Load so a previous OK or Cancel does not leave the form
        ' closable by other means.
        isClose = False
    End Sub

    Private Sub chkShadow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShadow.CheckedChanged
        grid.IsShadow = chkShadow.Checked
        ' The field is read back from the grid so that the IsShadow property reports what the
        ' preview actually shows.
        _IsShadow = grid.IsShadow
    End Sub

    Private Sub chkAntiAlias_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAntiAlias.CheckedChanged
        grid.IsAntiAlias = chkAntiAlias.Checked
        _IsAntiAlias = grid.IsAntiAlias
    End Sub

    Private Sub btnColorDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorDefault.Click
        '確認する
        If MessageBox.Show("配色を初期設定に戻します。よろしいですか？", "初期設定に戻す", MessageBoxButtons.YesNo) <> DialogResult.Yes Then
            Exit Sub
        End If

        ' The stored defaults are hex strings without the leading '#', which is prepended here.
        ' Assigning through the properties also repaints the grid.
        BackT = ColorTranslator.FromHtml("#" & AppCommon.DefBackT)
        BackD = ColorTranslator.FromHtml("#" & AppCommon.DefBackD)
        BackI = ColorTranslator.FromHtml("#" & AppCommon.DefBackI)
        ForeN = ColorTranslator.FromHtml("#" & AppCommon.DefForeN)
        ForeH2 = ColorTranslator.FromHtml("#" & AppCommon.DefForeH2)
        ForeH1 = ColorTranslator.FromHtml("#" & AppCommon.DefForeH1)
        ' Setting Checked raises CheckedChanged only when the value actually changes, and that
        ' handler pushes the value to the grid and the field.
        chkShadow.Checked = True
        chkAntiAlias.Checked = False
    End Sub

    Private Sub btnCourseBiasDir_Click(sender As Object, e As EventArgs) Handles btnCourseBiasDir.Click
        '枠別脚質別複勝率のインストール場所を取得
        Dim courseBiasPath As String = txtCourseBiasDir.Text.Trim()

        'オープンファイルダイアログ
        Using dialog As New OpenFileDialog()
            'ダイアログの表示内容
            dialog.FileName = "CourseBias.exe"
            Dim programFiles As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            ' If the IndicatorCourseBias folder exists under Program Files, the browser starts
            ' there; otherwise it starts at Program Files itself.
            If My.Computer.FileSystem.DirectoryExists(programFiles & "\IndicatorCourseBias") Then
                '通常はここにインストールされている
                dialog.InitialDirectory = programFiles & "\IndicatorCourseBias"
            Else
                dialog.InitialDirectory = programFiles
            End If
            dialog.Filter = "枠別脚質別複勝率プログラムファイル(CourseBias.exe)|CourseBias.exe"
            dialog.FilterIndex = 1
            dialog.Title = "枠別脚質別複勝率のプログラムファイル(CourseBias.exe)を選択してください"
            ' RestoreDirectory puts the process's current directory back after the dialog closes,
            ' so browsing does not change relative paths elsewhere.
            dialog.RestoreDirectory = True
            dialog.CheckFileExists = True
            dialog.CheckPathExists = True
            dialog.Multiselect = False
            dialog.ReadOnlyChecked = True

            'ダイアログを表示する
            If dialog.ShowDialog() = DialogResult.OK Then
                courseBiasPath = dialog.FileName
            Else
                Exit Sub
            End If

        End Using

        'ファイルのバージョンをチェックする
        Dim bversion As String = ""
        ' A missing or unreadable file, or one with no FileVersion, leaves bversion as an empty
        ' string, which the branch below treats as "version unavailable".
        Try
            Dim vinfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(courseBiasPath)
            bversion = vinfo.FileVersion
            If bversion Is Nothing Then
                bversion = ""
            End If
        Catch ex As Exception
            bversion = ""
        End Try
        If bversion.Equals("") Then
            'バージョンが取得出来ない場合
            Dim msg As String = "枠別脚質別複勝率のバージョンが取得出来ません。" & vbCrLf
            msg = msg & "正しいプログラムファイルを指定し直して下さい。"
            MessageBox.Show(msg, "枠別脚質別複勝率のバージョンが取得出来ません", MessageBoxButtons.OK)
            txtCourseBiasDir.Text = ""
            Exit Sub
        ElseIf bversion < "1.0.1.0" Then
            'バージョンが古い場合
            Dim msg As String = "指定の枠別脚質別複勝率はバージョン" & bversion & "です。" & vbCrLf & vbCrLf
            msg = msg & "インジケータ指数ビューワと連携させるには、バージョン1.0.1.0以上の枠別脚質別複勝率が必要です。" & vbCrLf
            msg = msg & "お手数ですが、競馬インジケータWebサイトより、最新の枠別脚質別複勝率をダウンロードしインストールして下さい。"
            MessageBox.Show(msg, "枠別脚質別複勝率が古いバージョンです", MessageBoxButtons.OK)
            ' The path box is cleared and the method exits before the path is stored, so an
            ' outdated program file is never saved.
            txtCourseBiasDir.Text = ""
            Exit Sub
        End If

        'インストール場所を登録
        txtCourseBiasDir.Text = courseBiasPath
    End Sub

#End Region

End Class

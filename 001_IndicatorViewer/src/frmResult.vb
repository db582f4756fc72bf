''' <summary>
''' Shows the stored result of one race and lets the user toggle "nerai" (狙い) marks on its horses
''' and edit the race memos. The caller sets the write-only race key (RaceDate, Place, RaceNo), a
''' second key (DenmaRaceDate, DenmaPlace, DenmaRaceNo) and AppCommonObject, then calls DspResult.
''' DspResult fills the header, footer and lap labels from kekkaRace, adds one list row per horse
''' from kekkaUma with extra per-horse queries, and loads the memo boxes. Selecting a row stores its
''' horse number from the row Tag, which the nerai button and the kolComment lookup then use.
''' Right-click menus are rebuilt on each click, and the window closes only through btnClose because
''' FormClosing cancels every other close.
''' </summary>
Public Class frmResult

    ''' <summary>
    ''' FormClosing cancels the close unless this is True; only btnClose sets it, and Load resets it
    ''' to False.
    ''' </summary>
    Private isClose As Boolean = False
    ''' <summary>
    ''' Snapshot of the result memo taken after loading and after each save; btnSaveMemo_Click
    ''' compares only this box against it, so it skips the write when this text is unchanged.
    ''' </summary>
    Private prevMemoKekka As String = ""
    ''' <summary>
    ''' Raw umaNo of the selected row, copied from its Tag; it stays empty until a row is selected,
    ''' and btnNerai_Click exits while it is empty.
    ''' </summary>
    Private selectedUmaNo As String = ""
    ''' <summary>
    ''' Form-level right-click menu, cleared and refilled on every right mouse-down.
    ''' </summary>
    Private menuForm As ContextMenuStrip
    ''' <summary>
    ''' List right-click menu, cleared on every click on the list and filled only when a row is
    ''' selected and the click was a right click.
    ''' </summary>
    Private menuLst As ContextMenuStrip
    ''' <summary>
    ''' These three are copied from the kekkaRace row by DspResult and passed to the form menu
    ''' items; they stay Nothing if DspResult found no race row.
    ''' </summary>
    Private kaiji As String
    Private nichiji As String
    Private tsusan As String

    ''' <summary>
    ''' Together with Place and RaceNo, this is the key for every query and write in this form, so
    ''' all three must be set before DspResult is called.
    ''' </summary>
    Public WriteOnly Property RaceDate() As Date
        Set(ByVal value As Date)
            _RaceDate = value
        End Set
    End Property
    Private _RaceDate As Date

    Public WriteOnly Property Place() As String
        Set(ByVal value As String)
            _Place = value
        End Set
    End Property
    Private _Place As String

    Public WriteOnly Property RaceNo() As String
        Set(ByVal value As String)
            _RaceNo = value
        End Set
    End Property
    Private _RaceNo As String

    ''' <summary>
    ''' Key of a second race. When any of its three parts differs from the result key, DspResult
    ''' prefixes each horse name with that horse's number in this race's syussoba rows.
    ''' </summary>
    Public WriteOnly Property DenmaRaceDate() As Date
        Set(ByVal value As Date)
            _DenmaRaceDate = value
        End Set
    End Property
    Private _DenmaRaceDate As Date

    Public WriteOnly Property DenmaPlace() As String
        Set(ByVal value As String)
            _DenmaPlace = value
        End Set
    End Property
    Private _DenmaPlace As String

    Public WriteOnly Property DenmaRaceNo() As String
        Set(ByVal value As String)
            _DenmaRaceNo = value
        End Set
    End Property
    Private _DenmaRaceNo As String

    ''' <summary>
    ''' Supplies the DAO used by DspResult and by every handler that queries or writes, so it must
    ''' be set first.
    ''' </summary>
    Public WriteOnly Property AppCommonObject() As AppCommon
        Set(ByVal value As AppCommon)
            m_appCommon = value
        End Set
    End Property
    Private m_appCommon As AppCommon

    Public Sub New()

        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.menuForm = New ContextMenuStrip()
        Me.menuForm.AutoClose = True
        Me.menuForm.AutoSize = True
        ' Handlers fill the menus just before they are shown, so they start empty here.
        Me.ContextMenuStrip = Me.menuForm

        Me.menuLst = New ContextMenuStrip
        Me.menuLst.AutoClose = True
        Me.menuLst.AutoSize = True
        Me.lstResult.ContextMenuStrip = Me.menuLst

        'リストビュー設定
        Me.lstResult.View = View.Details
        Me.lstResult.LabelEdit = False
        Me.lstResult.FullRowSelect = True
        ' No sorting keeps rows in the query order (resultNyusen), so Items(ii) in DspResult is
        ' the row that was just added.
        Me.lstResult.Sorting = SortOrder.None

        'リストカラム設定
        Me.lstResult.Columns.Clear()
        ' The width of 1 is only a placeholder, because DspResult sets every width to -2. Column
        ' order must match the SubItems order in DspResult and the fixed indices used by handlers:
        ' 4 狙, 5 馬名, 7 騎手, 18 調教師.
        Me.lstResult.Columns.Add("着", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("馬", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("印", 1, HorizontalAlignment.Center)
        Me.lstResult.Columns.Add("評", 1, HorizontalAlignment.Center)
        Me.lstResult.Columns.Add("狙", 1, HorizontalAlignment.Center)
        Me.lstResult.Columns.Add("馬名")
        Me.lstResult.Columns.Add("性齢")
        Me.lstResult.Columns.Add("騎手")
        Me.lstResult.Columns.Add("重量", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("人気", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("単勝", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("指数", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("位置取り")
        Me.lstResult.Columns.Add("ﾍﾟｰｽ", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("上り", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("タイム", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("着差", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("3F", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("調教師")
        Me.lstResult.Columns.Add("馬体重", 1, HorizontalAlignment.Right)
        Me.lstResult.Columns.Add("増減", 1, HorizontalAlignment.Right)
        ' Empty last column. With width -2 a ListView's last column stretches to the remaining
        ' width, so the real columns keep their fitted widths.
        Me.lstResult.Columns.Add("")

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The flag must be set before Close, or FormClosing would cancel this close too.
        Me.isClose = True
        Me.Close()
    End Sub

    Private Sub frmResult_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes from the title bar or the keyboard are cancelled, which leaves btnClose as the
        ' way out.
        If Not Me.isClose Then e.Cancel = True
    End Sub

    Private Sub frmResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Stays disabled until SelectedIndexChanged sees a selected row.
        Me.btnNerai.Enabled = False
        Me.isClose = False

    End Sub

    ''' <summary>
    ''' Appends rows to lstResult without clearing it. Each kekkaUma row costs two or three extra
    ''' queries (mark, nerai and possibly syussoba). Every Integer.Parse or Double.Parse throws if
    ''' its column is empty or not numeric.
    ''' </summary>
    Public Sub DspResult()

        Dim timeText As String
        Dim kekkaRaceDs As DataSet
        Dim kekkaUmaDs As DataSet

        Dim kekka As DataSet

        ' 結果レースデータ検索
        kekkaRaceDs = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM kekkaRace WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "'")

        ' When there is no race row, the header, footer and lap labels keep their previous text
        ' and kaiji/nichiji/tsusan are left unchanged.
        If kekkaRaceDs.Tables(0).Rows.Count > 0 Then

            With kekkaRaceDs.Tables(0).Rows(0)

                Dim lblHeader As New System.Text.StringBuilder
                Dim lblFooter As New System.Text.StringBuilder
                Dim spd As Double

                Me.kaiji = .Item("kaiji").ToString
                Me.nichiji = .Item("nichiji").ToString
                Me.tsusan = .Item("tsusan").ToString

                ' ヘッダ情報の編集
                ' 1. 日付
                lblHeader.Append(Date.Parse(.Item("date").ToString).ToString("yy/M/d"))
                ' 2. 場所
                lblHeader.Append(" " & GetPlace(.Item("place").ToString))
                ' 3. 開催回
                lblHeader.Append(" " & .Item("kaiji").ToString & "回")
                ' 4. 開催日
                lblHeader.Append(.Item("nichiji").ToString & "日")
                ' 5. レース番号
                lblHeader.Append(" " & String.Format("{0:#0}", Integer.Parse(.Item("raceNo").ToString)) & "R")
                ' 6. 種別
                lblHeader.Append(" " & GetKind(.Item("kind").ToString))
                ' 7. 距離
                lblHeader.Append(.Item("distance").ToString)
                ' 8. コース
                lblHeader.Append(" " & GetTrack(.Item("track").ToString))
                ' 9. 対象
                lblHeader.Append(" " & GetTarget(.Item("target").ToString))
                ' 10. クラス
                lblHeader.Append(GetClass(.Item("class").ToString))
                ' 11. 記号
                lblHeader.Append(" " & GetSymbol(.Item("kigo").ToString.Trim))
                ' 12. 条件
                lblHeader.Append(" " & GetKindHandi(.Item("jyuryo").ToString))
                ' 13. 副題
                lblHeader.Append(" " & StrConv(.Item("raceName").ToString, VbStrConv.Narrow))
                ' 14. グレード
                If .Item("grade").ToString.Equals(KConstants.conGradeG1) Or .Item("grade").ToString.Equals(KConstants.conGradeG2) Or .Item("grade").ToString.Equals(KConstants.conGradeG3) Then
                    lblHeader.Append(" " & GetGrade(.Item("grade").ToString))
                End If
                ' 15. クラス上位
                lblHeader.Append(" ｸﾗｽ上位:" & .Item("idxAvgCls").ToString)
                ' 16. レベル
                spd = Double.Parse(.Item("idxLevel").ToString)
                ' When idxLevel is -999 the whole level part, label included, is left out.
                If Not spd = -999 Then
                    lblHeader.Append(" ﾚﾍﾞﾙ:")
                    ' Zero takes the "-" branch, so 0 shows as "-0.0"; 2.4 gives "+2.4" and -1.2
                    ' gives "-1.2".
                    If spd > 0 Then
                        lblHeader.Append("+")
                    Else
                        lblHeader.Append("-")
                    End If
                    lblHeader.Append(String.Format("{0:#0.0}", Math.Abs(spd)))
                End If

                Me.lblHeader.Text = lblHeader.ToString

                ' フッダー情報の編集
                ' 1. 天候
                lblFooter.Append("天候:" & GetWeather(.Item("weather").ToString))
                ' 2. 馬場
                lblFooter.Append(" 馬場:" & GetCond(.Item("cond").ToString))
                ' 3. 馬場指数
                lblFooter.Append(" 馬場指数:")
                ' Same sign and one-decimal scheme as the level, but with no -999 check, so this
                ' part always appears.
                spd = Double.Parse(.Item("idxCond").ToString)
                If spd > 0 Then
                    lblFooter.Append("+")
                Else
                    lblFooter.Append("-")
                End If
                lblFooter.Append(String.Format("{0:#0.0}", Math.Abs(spd)))
                ' 4. 差し競馬の傾向
                spd = Double.Parse(.Item("idxCondPos").ToString)
                ' The sign picks which bias text is shown (差し or 先行, zero counting as 先行). The
                ' magnitude is scaled by 10 to two digits, so 0.3 gives "(有利度:03)".
                If spd > 0 Then
                    lblFooter.Append("　差し有利馬場(有利度:")
                Else
                    lblFooter.Append("　先行有利馬場(有利度:")
                End If
                lblFooter.Append(String.Format("{0:00}", Math.Abs(spd * 10)) & ")")
                ' 5. レースペース
                lblFooter.Append(" ペース指数:")
                ' Pace and last-spurt indices use the same sign rule with no decimals, e.g. 3
                ' gives "+3" and 0 gives "-0".
                spd = Double.Parse(.Item("idxRacePace").ToString)
                If spd > 0 Then
                    lblFooter.Append("+")
                Else
                    lblFooter.Append("-")
                End If
                lblFooter.Append(String.Format("{0:#0}", Math.Abs(spd)))
                ' 6. 上がり
                lblFooter.Append(" 上がり指数:")
                spd = Double.Parse(.Item("idxRaceLast").ToString)
                If spd > 0 Then
                    lblFooter.Append("+")
                Else
                    lblFooter.Append("-")
                End If
                lblFooter.Append(String.Format("{0:#0}", Math.Abs(spd)))

                Me.lblFooter.Text = lblFooter.ToString

                Dim lblRap As String = ""
                Dim half As Integer = 0
                ' The trimmed rap string is read as 3-character chunks; characters left over
                ' beyond a multiple of 3 are ignored.
                For ii As Integer = 1 To .Item("rap").ToString.Trim.Length \ 3
                    If Not lblRap = "" Then lblRap = lblRap & " - "

                    Dim spurt As String = .Item("rap").ToString.Trim.Substring((ii - 1) * 3, 3)
                    lblRap = lblRap & spurt

                    ' The first five chunks are summed into half, e.g.
                    ' "123","110","115","118","120" gives 586. The next branch handles only the
                    ' sixth chunk.
                    If ii <= 5 Then
                        half = half + Integer.Parse(spurt)
                    ElseIf ii <= 6 Then
                        ' 1200のレースは最後が900の刻み、1600のレースは最後が1100の刻み
                        If Integer.Parse(.Item("distance").ToString) Mod 200 <> 0 Then
                            ' When the distance is not a multiple of 200, half of the sixth chunk
                            ' (integer division) is added, e.g. 121 adds 60.
                            half = half + Integer.Parse(spurt) \ 2
                        End If
                    End If
                Next

                Me.lblRap.Text = "ラップタイム：" & lblRap & " (前半1000m:" & half.ToString & ")"

            End With

        End If

        ' 結果情報データ検索
        kekkaUmaDs = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM kekkaUma WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "' ORDER BY resultNyusen")

        Dim lvItem As ListViewItem
        For ii As Integer = 0 To kekkaUmaDs.Tables(0).Rows.Count - 1

            With kekkaUmaDs.Tables(0).Rows(ii)

                lvItem = New ListViewItem

                ' 1. 着順(結果)
                lvItem.Text = String.Format("{0,2:#0}", Integer.Parse(.Item("result").ToString))
                ' 2. 馬番
                lvItem.SubItems.Add(String.Format("{0:#0}", CnvMaruNum(.Item("umaNo").ToString)))
                ' 3. 印
                Dim mark As String = ""
                Dim mark_ds As DataSet = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM mark WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "' AND umaNo = '" & SqlText(.Item("umaNo").ToString) & "'")
                If mark_ds.Tables(0).Rows.Count > 0 Then
                    ' Only the first mark row is used, with "消" shown as "…".
                    mark = mark_ds.Tables(0).Rows(0).Item("mark").ToString.Replace("消", "…")
                End If
                lvItem.SubItems.Add(mark)
                ' 4. 評価
                lvItem.SubItems.Add(StrConv(.Item("hyoka").ToString, VbStrConv.Wide))
                ' 5. 狙い
                Dim nerai As String = ""
                Dim nerai_ds As DataSet = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM nerai WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "' AND umaNo = '" & SqlText(.Item("umaNo").ToString) & "'")
                ' The star means a nerai row exists, which is the same test btnNerai_Click uses to
                ' choose between delete and insert.
                If nerai_ds.Tables(0).Rows.Count > 0 Then
                    nerai = "★"
                End If
                lvItem.SubItems.Add(nerai)
                ' 6. 馬名(中止馬の場合は旧馬番を冠する)
                Dim umano As String
                ' A full-width space is the default prefix, so names line up when no number is
                ' found or when the second key equals the result key.
                umano = "　"
                ' Any single differing part of the key (Or) triggers the lookup, which matches the
                ' horse by umaCode, not by number.
                If Not Me._DenmaRaceDate = Me._RaceDate Or Not Me._DenmaPlace = Me._Place Or Not Me._DenmaRaceNo = Me._RaceNo Then
                    Dim denma As DataSet = Me.m_appCommon.DAO.ExecuteQuery("SELECT umaNo FROM syussoba WHERE date = '" & Me._DenmaRaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._DenmaPlace) & "' AND raceNo = '" & SqlText(Me._DenmaRaceNo) & "' AND umaCode = '" & SqlText(.Item("umaCode").ToString) & "'")
                    If denma.Tables(0).Rows.Count > 0 Then
                        umano = CnvMaruNum(denma.Tables(0).Rows(0).Item("umaNo").ToString)
                    End If
                End If
                ' lstResult_MouseClick strips exactly the first character of this text to get the
                ' bare horse name for its menus.
                lvItem.SubItems.Add(umano & .Item("umaName").ToString)
                ' 5. 性齢
                lvItem.SubItems.Add(GetSexShort(.Item("sex").ToString) & String.Format("{0:#0}", Integer.Parse(.Item("age").ToString)))
                ' 6. 騎手
                lvItem.SubItems.Add(.Item("kisyuName").ToString)
                ' 7. 斤量
                lvItem.SubItems.Add(.Item("handi").ToString)
                ' 8. 人気
                If Integer.Parse(.Item("odds").ToString) < 100 Then
                    lvItem.SubItems.Add(CnvMaruNum(.Item("pop").ToString))
                Else
                    lvItem.SubItems.Add(String.Format("{0:#0}", Integer.Parse(.Item("pop").ToString)))
                End If
                ' 9. オッズ
                lvItem.SubItems.Add(String.Format("{0:##0.0}", Double.Parse(.Item("odds").ToString) / 10))
                ' 10. 指数
                lvItem.SubItems.Add(StrConv(String.Format("{0,3:##0}", Double.Parse(.Item("idxTime").ToString)), VbStrConv.Wide))
                ' 11. 位置取り
                lvItem.SubItems.Add(CnvMaruNum(.Item("conner1").ToString) & CnvMaruNum(.Item("conner2").ToString) & CnvMaruNum(.Item("conner3").ToString) & CnvMaruNum(.Item("conner4").ToString))
                ' 12. ペース
                lvItem.SubItems.Add(String.Format("{0,2:##0}", Double.Parse(.Item("idxPace").ToString)))
                ' 13. 上がり
                lvItem.SubItems.Add(String.Format("{0,2:##0}", Double.Parse(.Item("idxLast").ToString)))
                ' 14. タイム
                timeText = String.Format("{0:###0}", Integer.Parse(.Item("time").ToString))
                If timeText.Length = 4 Then
                    timeText = timeText.Substring(0, 1) & ":" & timeText.Substring(1, 2) & "." & timeText.Substring(3)
                ElseIf timeText.Length = 3 Then
                    timeText = timeText.Substring(0, 2) & "." & timeText.Substring(2)
                Else
                    timeText = ""
                End If
                lvItem.SubItems.Add(timeText)
                ' 15. 着差
                lvItem.SubItems.Add(String.Format("{0:##0.0}", Double.Parse(.Item("chakusa").ToString)))
                ' 16. 3F
                lvItem.SubItems.Add(.Item("last").ToString)
                ' 17. 調教師
                lvItem.SubItems.Add(.Item("chokyoshiName").ToString)
                ' 18. 馬体重
                lvItem.SubItems.Add(.Item("weight").ToString)
                ' 19. 増減
                If .Item("difweight").ToString = "000" Then
                    lvItem.SubItems.Add("")
                Else
                    lvItem.SubItems.Add(.Item("difweight").ToString)
                End If

                ' アイテムを追加
                Me.lstResult.Items.Add(lvItem)

                ' Tag keeps the raw umaNo, which SelectedIndexChanged reads as the selected
                ' horse's key.
                Me.lstResult.Items(ii).Tag = .Item("umaNo").ToString

                lvItem = Nothing

            End With

        Next

        '項目の幅を自動調整
        For ii As Integer = 0 To Me.lstResult.Columns.Count - 1
            ' -2 fits each column to the wider of its header and contents.
            Me.lstResult.Columns(ii).Width = -2
        Next

        kekka = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM memo WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "'")

        ' With no memo row, both boxes keep whatever text they already had.
        If kekka.Tables(0).Rows.Count > 0 Then
            txtMemoYoso.Text = kekka.Tables(0).Rows(0).Item("yoso").ToString
            txtMemoKekka.Text = kekka.Tables(0).Rows(0).Item("kekka").ToString
        End If
        ' Taken even when no memo row exists, so an unedited form does not save anything.
        prevMemoKekka = txtMemoKekka.Text

    End Sub

    'クラス内クラス
    '   右クリックメニュー(クリップボードコピー)
    Public Class ClipBoardCopying
        Inherits ToolStripMenuItem

        Private value As String

        Public Sub New(ByVal value As String)
            MyBase.Text = value & "をクリップボードへコピー"
            Me.value = value
        End Sub

        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            My.Computer.Clipboard.SetText(Me.value)
        End Sub
    End Class

    Private Sub lstResult_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstResult.MouseClick

        '全てのメニューアイテムを削除
        Me.menuLst.Items.Clear()

        If Me.lstResult.SelectedItems.Count > 0 Then
            If e.Button = MouseButtons.Right Then

                ' These indices rely on the column order set in the constructor. Substring(1)
                ' removes the one-character number prefix added to 馬名.
                Dim ketto As String = Me.lstResult.SelectedItems(0).SubItems(5).Text.Substring(1)
                Dim kisyu As String = Me.lstResult.SelectedItems(0).SubItems(7).Text
                Dim choky As String = Me.lstResult.SelectedItems(0).SubItems(18).Text

                Me.menuLst.Items.Add(New GridMenuItemGoogleSearch(ketto))
                Me.menuLst.Items.Add(New GridMenuItemGoogleSearch(kisyu))
                Me.menuLst.Items.Add(New GridMenuItemGoogleSearch(choky))
                Me.menuLst.Items.Add(New ToolStripSeparator())
                Me.menuLst.Items.Add(New ClipBoardCopying(ketto))
                Me.menuLst.Items.Add(New ClipBoardCopying(kisyu))
                Me.menuLst.Items.Add(New ClipBoardCopying(choky))
            End If
        End If

    End Sub

    Private Sub lstResult_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstResult.MouseDoubleClick

        ' A double-click toggles the nerai mark exactly as the button does, including its guard.
        Me.btnNerai_Click(sender, e)

    End Sub

    Private Sub lstResult_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstResult.MouseDown

    End Sub

    Private Sub lstResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResult.SelectedIndexChanged
        If Me.lstResult.SelectedItems.Count > 0 Then

            Me.selectedUmaNo = Me.lstResult.SelectedItems(0).Tag.ToString
            Me.btnNerai.Enabled = True

            ' The 狙 column text, not the database, decides the caption here; btnNerai_Click keeps
            ' that text in step with the nerai table.
            If Not Me.lstResult.SelectedItems(0).SubItems(4).Text.Trim.Equals("") Then
                Me.btnNerai.Text = "狙い馬を解除"
            Else
                Me.btnNerai.Text = "狙い馬に設定"
            End If

            ' コメント
            Dim kolComent As DataSet = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM kolComment WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "' AND umaNo = '" & SqlText(Me.selectedUmaNo) & "'")

            If kolComent.Tables(0).Rows.Count > 0 Then
                Me.lblKOLComment.Text = kolComent.Tables(0).Rows(0).Item("comment").ToString
                Me.lblKOLMemo.Text = kolComent.Tables(0).Rows(0).Item("memo").ToString
            Else
                Me.lblKOLComment.Text = ""
                Me.lblKOLMemo.Text = ""
            End If
        End If
    End Sub

    Private Sub btnSaveMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMemo.Click

        ' Only a change to the result memo triggers a save; the check does not look at the
        ' prediction memo.
        If Me.prevMemoKekka.Equals(Me.txtMemoKekka.Text) Then Exit Sub

        Dim sqlList As New ArrayList

        ' コメント
        Dim sql As String = ""
        ' INSERT OR REPLACE relies on the memo table's column order: timestamp, date, place,
        ' raceNo, yoso, kekka.
        sql = "INSERT OR REPLACE INTO memo values ("
        sql = sql & "'" & DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', "
        sql = sql & "'" & Me._RaceDate.ToString("yyyy-MM-dd") & "', "
        sql = sql & "'" & SqlText(Me._Place) & "', "
        sql = sql & "'" & SqlText(Me._RaceNo) & "', "
        ' Single quotes are doubled inline here rather than through SqlText, with the same effect
        ' on non-null text.
        sql = sql & "'" & Me.txtMemoYoso.Text.Replace("'", "''") & "', "
        sql = sql & "'" & Me.txtMemoKekka.Text.Replace("'", "''") & "'"
        sql = sql & ")"
        sqlList.Add(sql)

        ' 登録実行
        Me.m_appCommon.DAO.ExecuteNonQuerys(sqlList)
        ' Updated only after ExecuteNonQuerys returns, so a write that throws keeps the old
        ' snapshot and the next click tries again.
        Me.prevMemoKekka = Me.txtMemoKekka.Text

        Exit Sub

    End Sub

    Private Sub btnNerai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNerai.Click

        ' Both checks are needed: selectedUmaNo keeps its last value even after the selection is
        ' cleared.
        If Me.selectedUmaNo.Equals("") OrElse Me.lstResult.SelectedItems.Count = 0 Then Exit Sub

        Dim sqlList As New ArrayList

        Dim sql As String = ""
        Dim ds As DataSet = Me.m_appCommon.DAO.ExecuteQuery("SELECT * FROM nerai WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "' AND umaNo = '" & SqlText(Me.selectedUmaNo) & "'")
        ' The database row decides the toggle. The list cell and button caption are changed before
        ' the write, so they show the new state even if the write then fails.
        If ds.Tables(0).Rows.Count > 0 Then
            Me.lstResult.SelectedItems(0).SubItems(4).Text = ""
            Me.btnNerai.Text = "狙い馬に設定"
            sql = "DELETE from nerai WHERE date = '" & Me._RaceDate.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._Place) & "' AND raceNo = '" & SqlText(Me._RaceNo) & "' AND umaNo = '" & SqlText(Me.selectedUmaNo) & "'"
        Else
            Me.lstResult.SelectedItems(0).SubItems(4).Text = "★"
            Me.btnNerai.Text = "狙い馬を解除"
            ' Values are the timestamp, race key and horse number, followed by an empty string for
            ' the table's last column.
            sql = "INSERT OR REPLACE INTO nerai values ('" & DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & Me._RaceDate.ToString("yyyy-MM-dd") & "','" & SqlText(Me._Place) & "','" & SqlText(Me._RaceNo) & "','" & SqlText(Me.selectedUmaNo) & "','" & "')"
        End If
        sqlList.Add(sql)

        ' 登録実行
        Me.m_appCommon.DAO.ExecuteNonQuerys(sqlList)

        Exit Sub

    End Sub


    Private Sub frmResult_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' The menu is hidden, rebuilt from the current race key and the kaiji/nichiji values from
        ' DspResult, then shown again.
        If e.Button = MouseButtons.Right Then

            ' 全てのアイテムを削除
            Me.menuForm.Visible = False
            Me.menuForm.Items.Clear()

            ' メニュー項目を追加
            Me.menuForm.Items.Add(New ToolStripSeparator())
            ' The two JRV items differ only in their final Boolean argument.
            Me.menuForm.Items.Add(New GridMenuItemJRV(Me._RaceDate, Me._Place, Me.kaiji, Me.nichiji, Me._RaceNo, True))
            Me.menuForm.Items.Add(New GridMenuItemJRV(Me._RaceDate, Me._Place, Me.kaiji, Me.nichiji, Me._RaceNo, False))
            Me.menuForm.Items.Add(New GridMenuItemNetKeibaSeiseki(Me._RaceDate, Me._Place, Me.kaiji, Me.nichiji, Me._RaceNo))
            Me.menuForm.Items.Add(New GridMenuItemYahooSeiseki(Me._RaceDate, Me._Place, Me.kaiji, Me.nichiji, Me._RaceNo))
            Me.menuForm.Items.Add(New ToolStripSeparator())
            Me.menuForm.Items.Add(New GridMenuItemKeibaYosoDYoso(Me._RaceDate, Me._Place, Me.kaiji, Me.nichiji, Me._RaceNo))
            ' メニューを表示
            Me.menuForm.Visible = True
        End If

    End Sub

    ' SQL文字列リテラル用に単引用符をエスケープ
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty literal, so callers never concatenate a null.
        If value Is Nothing Then Return ""
        ' Doubling single quotes keeps the value inside its quoted SQL literal, e.g. O'Hara
        ' becomes O''Hara.
        Return value.Replace("'", "''")
    End Function

End Class

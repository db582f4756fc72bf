''' <summary>
''' The index table of one race: a row a runner with its mark, number, name, jockey and index,
''' then its last five races, then the JRA odds, weight and finishing order once fetched.
''' </summary>
Public Class frmShow

    Private Const ColMark As Integer = 0
    Private Const ColUmaNo As Integer = 1
    Private Const ColUmaName As Integer = 2
    Private Const ColKisyu As Integer = 3
    Private Const ColIdx As Integer = 4
    Private Const ColPast As Integer = 5
    Private Const NumPast As Integer = 5
    Private Const ColOdds As Integer = 10
    Private Const ColWeight As Integer = 11
    Private Const ColKekka As Integer = 12
    Private Const WhereRace As String = " WHERE date = ? AND place = ? AND raceNo = ?"

    Private _appCommon As AppCommon
    Private _denma As AppCommon.Denma
    Private _runners As New List(Of AppCommon.Syussoba)

    Public Property Denma() As AppCommon.Denma
        Get
            Return _denma
        End Get
        Set(ByVal value As AppCommon.Denma)
            _denma = value
        End Set
    End Property

    Public Property AppCommonObject() As AppCommon
        Get
            Return _appCommon
        End Get
        Set(ByVal value As AppCommon)
            _appCommon = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the runners of the race, each with its past races before the race date, newest
    ''' first, at most five, and draws the table.
    ''' </summary>
    Private Sub frmShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = New ChildFormsMenuItem(Me).Text

        For Each row As DataRow In Query("SELECT * FROM syussoba" & WhereRace & " ORDER BY umaNo", RaceKey())
            Dim runner As AppCommon.Syussoba = AppCommon.ToRecord(Of AppCommon.Syussoba)(row)
            Dim past As DataRowCollection = Query("SELECT * FROM seiseki WHERE umaCode = ? AND date < ? ORDER BY date DESC LIMIT " & NumPast, runner.umaCode, _denma.date.ToString("yyyy-MM-dd"))
            runner.numSeiseki = past.Count
            ReDim runner.seiseki(past.Count - 1)
            For i As Integer = 0 To past.Count - 1
                runner.seiseki(i) = AppCommon.ToRecord(Of AppCommon.Seiseki)(past(i))
            Next
            _runners.Add(runner)
        Next

        grid.Columns = ColKekka + 1
        grid.Rows = _runners.Count
        Dim headers() As String = {"印", "馬番", "馬名", "騎手", "指数", "", "", "", "", "", "単勝", "馬体重", "着順"}
        Dim widths() As Integer = {26, 34, 130, 70, 42, 110, 110, 110, 110, 110, 50, 64, 40}
        For c As Integer = 0 To grid.Columns - 1
            grid.Column(c).HeaderText = headers(c)
            grid.Column(c).PreferredColumnWidth = widths(c)
        Next
        For r As Integer = 0 To grid.Rows - 1
            grid.Row(r).PreferredRowHeight = 44
            grid(r, ColUmaNo) = _runners(r).umaNo
            grid(r, ColUmaName) = _runners(r).umaName
            grid(r, ColKisyu) = _runners(r).kisyuName
            grid(r, ColIdx) = _runners(r).idxTotal.ToString("0.0")
        Next
        DrawGrid()
    End Sub

    ''' <summary>
    ''' Draws the marks, and with the current settings the past races in the order SeisekiRight
    ''' gives, their background by turf, dirt or 狙い馬, and each row's text colour by the rank of
    ''' its index in the race.
    ''' </summary>
    Public Sub DrawGrid()
        grid.IsShadow = My.Settings.IsShadow
        grid.IsAntiAlias = My.Settings.IsAntiAlias
        grid.IsBorder = True
        Dim backT As Color = ColorTranslator.FromHtml("#" & My.Settings.BackT)
        Dim backD As Color = ColorTranslator.FromHtml("#" & My.Settings.BackD)
        Dim backI As Color = ColorTranslator.FromHtml("#" & My.Settings.BackI)
        For k As Integer = 0 To NumPast - 1
            grid.Column(PastColumn(k)).HeaderText = If(k = 0, "前走", (k + 1) & "走前")
        Next

        For r As Integer = 0 To _runners.Count - 1
            Dim runner As AppCommon.Syussoba = _runners(r)
            Dim mark As DataRowCollection = Query("SELECT mark FROM mark" & WhereRace & " AND umaNo = ?", RaceKey(runner.umaNo))
            grid(r, ColMark) = If(mark.Count > 0, mark(0)("mark").ToString, "")

            For k As Integer = 0 To NumPast - 1
                Dim c As Integer = PastColumn(k)
                Dim back As Color = grid.Column(c).BackColor
                Dim text As String = ""
                If k < runner.numSeiseki Then
                    Dim s As AppCommon.Seiseki = runner.seiseki(k)
                    text = s.date.ToString("yy/MM/dd") & " " & KGeneral.GetPlaceShort(s.place) & vbCrLf &
                           KGeneral.GetKind(s.kind) & s.distance & vbCrLf &
                           CInt(Val(s.result)) & "着 " & s.idxTime.ToString("0")
                    If Query("SELECT umaNo FROM nerai" & WhereRace & " AND umaNo = ?", s.date.ToString("yyyy-MM-dd"), s.place, s.no, s.umaNo).Count > 0 Then
                        back = backI
                    ElseIf s.kind = KConstants.conKindT Then
                        back = backT
                    ElseIf s.kind = KConstants.conKindD Then
                        back = backD
                    End If
                End If
                grid(r, c) = text
                grid.cellBackColor(r, c, back)
            Next

            Dim rank As Integer = 1
            For Each other As AppCommon.Syussoba In _runners
                If other.idxTotal > runner.idxTotal Then rank += 1
            Next
            Dim fore As Color = ColorTranslator.FromHtml("#" & If(rank = 1, My.Settings.ForeH1, If(rank <= 3, My.Settings.ForeH2, My.Settings.ForeN)))
            For c As Integer = 0 To grid.Columns - 1
                grid.cellForeColor(r, c, fore)
            Next
        Next
        grid.Refresh()
    End Sub

    ''' <summary>
    ''' The runner shown on a row.
    ''' </summary>
    Public Function RunnerAt(ByVal row As Integer) As AppCommon.Syussoba
        Return _runners(row)
    End Function

    ''' <summary>
    ''' The past race shown in a cell, or Nothing when the cell shows none.
    ''' </summary>
    Public Function SeisekiAt(ByVal row As Integer, ByVal column As Integer) As AppCommon.Seiseki?
        For k As Integer = 0 To _runners(row).numSeiseki - 1
            If PastColumn(k) = column Then Return _runners(row).seiseki(k)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The column of the k-th latest race (0 is 前走): 前走 at the right when SeisekiRight.
    ''' </summary>
    Private Function PastColumn(ByVal k As Integer) As Integer
        Return If(My.Settings.SeisekiRight, ColPast + NumPast - 1 - k, ColPast + k)
    End Function

    ''' <summary>
    ''' Builds the right-click menu of the cell under the mouse: the runner's row, the past race of
    ''' the cell if it shows one, and the race.
    ''' </summary>
    Private Sub grid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grid.MouseUp
        Dim hit As SpreadControl.HitTestInfo = grid.HitTest(e.X, e.Y)
        If e.Button <> MouseButtons.Right OrElse hit.Type <> SpreadControl.HitTestType.Cell Then Return
        Dim runner As AppCommon.Syussoba = _runners(hit.Row)
        menuGrid.Items.Clear()

        Dim marks As New ToolStripMenuItem("印")
        For Each value As String In New String() {"◎", "○", "▲", "△", "注", "消", ""}
            Dim mark As String = value
            marks.DropDownItems.Add(If(mark = "", "印を消す", mark), Nothing, Sub() Store("mark", mark, RaceKey(runner.umaNo)))
        Next
        menuGrid.Items.Add(marks)
        menuGrid.Items.Add(New GridMenuItemGoogleSearch(runner.umaName))
        menuGrid.Items.Add(New GridMenuItemGoogleSearch(runner.kisyuName))

        Dim past As AppCommon.Seiseki? = SeisekiAt(hit.Row, hit.Column)
        If past.HasValue Then
            menuGrid.Items.Add(New ToolStripSeparator)
            menuGrid.Items.Add(New GridMenuDspResult(past.Value, _denma, _appCommon))
            menuGrid.Items.Add(New GridMenuItemJRV(past.Value, True, past.Value.umaNo))
            menuGrid.Items.Add(New GridMenuItemJRV(past.Value, False, past.Value.umaNo))
            menuGrid.Items.Add(New GridMenuItemNetKeibaSeiseki(past.Value))
            menuGrid.Items.Add(New GridMenuItemYahooSeiseki(past.Value))
            menuGrid.Items.Add(New GridMenuItemNiftySeiseki(past.Value))
            menuGrid.Items.Add(New GridMenuItemKeibaYosoDYoso(past.Value))
        End If

        menuGrid.Items.Add(New ToolStripSeparator)
        menuGrid.Items.Add("メモ", Nothing, Sub() ShowMemo())
        Dim jishindo As New ToolStripMenuItem("自信度")
        For Each value As String In New String() {"A", "B", "C", "D", "E", ""}
            Dim level As String = value
            jishindo.DropDownItems.Add(If(level = "", "自信度を消す", level), Nothing, Sub() Store("jishindo", level, RaceKey()))
        Next
        menuGrid.Items.Add(jishindo)
        menuGrid.Items.Add("競馬予想Ｄに予想登録", Nothing, Sub() RegisterYosoD())
        menuGrid.Items.Add(New GridMenuDspResult(_denma, _appCommon))
        menuGrid.Items.Add(New GridMenuItemJRV(_denma, True))
        menuGrid.Items.Add(New GridMenuItemJRV(_denma, False))
        menuGrid.Items.Add(New GridMenuItemNetKeibaSeiseki(_denma))
        menuGrid.Items.Add(New GridMenuItemYahooSeiseki(_denma))
        menuGrid.Items.Add(New GridMenuItemNiftySeiseki(_denma))
        menuGrid.Items.Add(New GridMenuItemKeibaYosoDYoso(_denma))
        menuGrid.Items.Add("JRAから単勝・馬体重・騎手を取得", Nothing, Sub() FetchJra(JraHp.EnumType.Denma))
        menuGrid.Items.Add("JRAから着順を取得", Nothing, Sub() FetchJra(JraHp.EnumType.Seiseki))
        menuGrid.Show(grid, e.Location)
    End Sub

    ''' <summary>
    ''' Replaces the row of the key in the mark or jishindo table by the value, or deletes it when
    ''' the value is empty, and draws the table again.
    ''' </summary>
    Private Sub Store(ByVal table As String, ByVal value As String, ByVal key() As Object)
        Dim sqls As New ArrayList
        sqls.Add(New Object() {"DELETE FROM " & table & WhereRace & If(key.Length > 3, " AND umaNo = ?", "")}.Concat(key).ToArray())
        If value <> "" Then
            Dim values() As Object = New Object() {Now.ToString("yyyy-MM-dd HH:mm:ss")}.Concat(key).Concat(New Object() {value}).ToArray()
            sqls.Add(New Object() {"INSERT INTO " & table & " VALUES (" & String.Join(", ", Enumerable.Repeat("?", values.Length)) & ")"}.Concat(values).ToArray())
        End If
        _appCommon.DAO.ExecuteNonQuerys(sqls)
        DrawGrid()
    End Sub

    Private Sub ShowMemo()
        Using frm As New frmMemo
            frm.AppCommonObject = _appCommon
            frm.RaceDate = _denma.date
            frm.Place = _denma.place
            frm.No = _denma.no
            Dim memo As DataRowCollection = Query("SELECT yoso, kekka FROM memo" & WhereRace, RaceKey())
            If memo.Count > 0 Then
                frm.YosoMemo = memo(0)("yoso").ToString
                frm.KekkaMemo = memo(0)("kekka").ToString
            End If
            For Each runner As AppCommon.Syussoba In _runners
                frm.Bamei = runner.umaName
            Next
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Logs in to 競馬予想Ｄ first when no one is logged in, then shows the race's prediction form.
    ''' </summary>
    Private Sub RegisterYosoD()
        If _appCommon.YosoDLoginId = "" Then
            Using login As New frmYosoLogin
                login.AppCommonObject = _appCommon
                If login.ShowDialog(Me) <> DialogResult.OK Then Return
            End Using
        End If
        Using frm As New frmYosoD
            frm.AppCommonObject = _appCommon
            frm.RaceDate = _denma.date
            frm.Place = _denma.place
            frm.No = _denma.no
            frm.RaceName = _denma.name
            If frm.Init() Then
                frm.ShowDialog(Me)
            Else
                MessageBox.Show(frm.ErrorMsg)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Fetches the race from the JRA pages: the odds, weights and jockeys of its card, or its
    ''' finishing order, into their columns by horse number. An error goes to the error dialog.
    ''' </summary>
    Private Sub FetchJra(ByVal type As JraHp.EnumType)
        Try
            Dim hp As New JraHp(type)
            Dim year As String = _denma.date.ToString("yyyy")
            Dim html As String = hp.GetMenuPage()
            html = hp.GetListPage(html, year, _denma.place, _denma.kaiji, _denma.nichiji)
            html = hp.GetContentsPage(html, year, _denma.place, _denma.kaiji, _denma.nichiji, _denma.no)
            If type = JraHp.EnumType.Denma Then
                Fill(ColOdds, hp.GetRealTimeData(html, JraHp.EnumRealTimeData.Odds))
                Fill(ColWeight, hp.GetRealTimeData(html, JraHp.EnumRealTimeData.Weight))
                Fill(ColKisyu, hp.GetRealTimeData(html, JraHp.EnumRealTimeData.Kisyu))
            Else
                Fill(ColKekka, hp.GetRealTimeData(html, JraHp.EnumRealTimeData.Kekka))
            End If
        Catch ex As Exception
            General.ShowException(ex, Reflection.Assembly.GetExecutingAssembly())
        End Try
    End Sub

    Private Sub Fill(ByVal column As Integer, ByVal data() As String)
        For r As Integer = 0 To _runners.Count - 1
            Dim i As Integer = CInt(_runners(r).umaNo) - 1
            If data IsNot Nothing AndAlso i < data.Length AndAlso data(i) IsNot Nothing Then grid(r, column) = data(i)
        Next
    End Sub

    ''' <summary>
    ''' The values of WhereRace for this race, then the others given.
    ''' </summary>
    Private Function RaceKey(ByVal ParamArray others() As Object) As Object()
        Return New Object() {_denma.date.ToString("yyyy-MM-dd"), _denma.place, _denma.no}.Concat(others).ToArray()
    End Function

    Private Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataRowCollection
        Return _appCommon.DAO.ExecuteQuery(sql, values).Tables(0).Rows
    End Function

End Class

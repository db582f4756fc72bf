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

        For Each row As DataRow In Query("SELECT * FROM syussoba WHERE date = ? AND place = ? AND raceNo = ? ORDER BY umaNo", _denma.date.ToString("yyyy-MM-dd"), _denma.place, _denma.no)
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
        Next
        DrawGrid()
    End Sub

    ''' <summary>
    ''' Draws the table with the current settings: the past races in the order SeisekiRight
    ''' gives, their background by turf, dirt or 狙い馬, and each row's text colour by the rank of
    ''' its index in the race.
    ''' </summary>
    Public Sub DrawGrid()
        grid.IsShadow = My.Settings.IsShadow
        grid.IsAntiAlias = My.Settings.IsAntiAlias
        grid.IsBorder = True
        For k As Integer = 0 To NumPast - 1
            grid.Column(PastColumn(k)).HeaderText = If(k = 0, "前走", (k + 1) & "走前")
        Next

        For r As Integer = 0 To _runners.Count - 1
            Dim runner As AppCommon.Syussoba = _runners(r)
            Dim mark As DataRowCollection = Query("SELECT mark FROM mark WHERE date = ? AND place = ? AND raceNo = ? AND umaNo = ?", _denma.date.ToString("yyyy-MM-dd"), _denma.place, _denma.no, runner.umaNo)
            grid(r, ColMark) = If(mark.Count > 0, mark(0)("mark").ToString, "")
            grid(r, ColUmaNo) = runner.umaNo
            grid(r, ColUmaName) = runner.umaName
            grid(r, ColKisyu) = runner.kisyuName
            grid(r, ColIdx) = runner.idxTotal.ToString("0.0")

            For k As Integer = 0 To NumPast - 1
                Dim c As Integer = PastColumn(k)
                Dim back As Color = grid.Column(c).BackColor
                grid(r, c) = ""
                If k < runner.numSeiseki Then
                    Dim s As AppCommon.Seiseki = runner.seiseki(k)
                    grid(r, c) = s.date.ToString("yy/MM/dd") & " " & KGeneral.GetPlaceShort(s.place) & vbCrLf &
                                 KGeneral.GetKind(s.kind) & s.distance & vbCrLf &
                                 CInt(Val(s.result)) & "着 " & s.idxTime.ToString("0")
                    If Query("SELECT umaNo FROM nerai WHERE date = ? AND place = ? AND raceNo = ? AND umaNo = ?", s.date.ToString("yyyy-MM-dd"), s.place, s.no, s.umaNo).Count > 0 Then
                        back = ColorTranslator.FromHtml("#" & My.Settings.BackI)
                    ElseIf s.kind = KConstants.conKindT Then
                        back = ColorTranslator.FromHtml("#" & My.Settings.BackT)
                    ElseIf s.kind = KConstants.conKindD Then
                        back = ColorTranslator.FromHtml("#" & My.Settings.BackD)
                    End If
                End If
                grid.cellBackColor(r, c, back)
            Next

            Dim rank As Integer = 1
            For Each other As AppCommon.Syussoba In _runners
                If other.idxTotal > runner.idxTotal Then rank += 1
            Next
            Dim fore As String = If(rank = 1, My.Settings.ForeH1, If(rank <= 3, My.Settings.ForeH2, My.Settings.ForeN))
            For c As Integer = 0 To grid.Columns - 1
                grid.cellForeColor(r, c, ColorTranslator.FromHtml("#" & fore))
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

    Private Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataRowCollection
        Return _appCommon.DAO.ExecuteQuery(sql, values).Tables(0).Rows
    End Function

End Class

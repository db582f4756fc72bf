''' <summary>
''' 表示済フォームメニュー
''' </summary>
Public Class ChildFormsMenuItem
    Inherits ToolStripMenuItem
    ''' <summary>
    ''' フォーム
    ''' </summary>
    Private targetForm As Form
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByRef form As Form)
        ' The cast requires the passed form to be a frmShow, because the menu caption reads that
        ' form's Denma race data; any other form type throws an InvalidCastException here.
        Dim frm As frmShow = CType(form, frmShow)
        ' The caption is built from the race date as a two-digit year, month, day and abbreviated
        ' weekday, then the place name from KGeneral.GetPlace, the race number with "R", and the
        ' race name.
        Me.Text = "[指数表]" + frm.Denma.date.ToString("yy年MM月dd日(ddd)") + " " + KGeneral.GetPlace(frm.Denma.place) + frm.Denma.no + "R" + frm.Denma.name

        Me.targetForm = form
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' The override does not call the base OnClick, so a click only brings the stored form to
        ' the front and raises no Click event.
        targetForm.Activate()
    End Sub
End Class

''' <summary>
''' レース結果表示メニュー
''' </summary>
Public Class GridMenuDspResult
    Inherits ToolStripMenuItem

    Private appCommonObject As AppCommon

    Private [date] As DateTime
    Private place As String
    Private no As String

    ''' <summary>
    ''' The Denma fields are kept apart from the result-race key so that frmResult receives both the
    ''' race being looked up and the race it was opened from.
    ''' </summary>
    Private DenmaDate As DateTime
    Private DenmaPlace As String
    Private DenmaNo As String

    Public Sub New(ByVal seiseki As AppCommon.Seiseki, ByVal denma As AppCommon.Denma, ByVal appcommon As AppCommon)
        Me.Text = "レース結果表示(結果データは会員にのみ提供)"

        Me.[date] = seiseki.date
        Me.place = seiseki.place
        Me.no = seiseki.no

        Me.DenmaDate = denma.date
        Me.DenmaPlace = denma.place
        Me.DenmaNo = denma.no

        Me.appCommonObject = appcommon
    End Sub

    ''' <summary>
    ''' With no Seiseki given, the Denma race is used both as the result race and as the origin
    ''' race.
    ''' </summary>
    Public Sub New(ByVal denma As AppCommon.Denma, ByVal appcommon As AppCommon)
        Me.Text = "レース結果表示(結果データは会員にのみ提供)"

        Me.[date] = denma.date
        Me.place = denma.place
        Me.no = denma.no

        Me.DenmaDate = denma.date
        Me.DenmaPlace = denma.place
        Me.DenmaNo = denma.no

        Me.appCommonObject = appcommon
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        '結果取得
        Dim objRsResultSet = appCommonObject.DAO.ExecuteQuery("SELECT * FROM kekkaRace WHERE date = '" + [date].ToString("yyyy-MM-dd") + "' AND place = '" + EscapeSql(place) + "' AND raceNo = '" + EscapeSql(no) + "'")

        ' If no result row is found, only the notice is shown and frmResult is never opened.
        If objRsResultSet.Tables(0).Rows.Count < 1 Then
            MessageBox.Show("当レースの結果データがありません" + ControlChars.CrLf + _
                            ControlChars.CrLf + _
                            "【インジケータ指数会員の方は】" + ControlChars.CrLf + _
                            "インジケータWebサイトの会員限定ページより" + ControlChars.CrLf + _
                            "当レースの結果データをダウンロードし、データ取り込みを行うことで" + ControlChars.CrLf + _
                            "結果表示が可能となります。" + ControlChars.CrLf + _
                            ControlChars.CrLf + _
                            "※最新の結果データは毎週月曜日夜以降に提供されます。")

        Else
            'フォーム初期化
            frmResult.AppCommonObject = appCommonObject

            'パラメータセット
            frmResult.RaceDate = [date]
            frmResult.Place = place
            frmResult.RaceNo = no

            'パラメータセット
            frmResult.DenmaRaceDate = DenmaDate
            frmResult.DenmaPlace = DenmaPlace
            frmResult.DenmaRaceNo = DenmaNo

            'レース結果表示
            frmResult.DspResult()
            frmResult.ShowDialog()
            ' ShowDialog blocks until the dialog closes. The form is then disposed, so the next
            ' use of frmResult starts from a new default instance.
            frmResult.Dispose()

        End If
    End Sub

    Private Shared Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        ' Each single quote is doubled, so a value such as O'X becomes O''X inside the quoted SQL
        ' literal.
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' メニュークリック発生
    ''' </summary>
    Public Sub Dsp()
        ' Calling OnClick directly runs the same lookup as a menu click without a real click.
        Call Me.OnClick(Nothing)
    End Sub
End Class

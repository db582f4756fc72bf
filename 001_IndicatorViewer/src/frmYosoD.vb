Imports System.Data
Imports System.Text

''' <summary>
''' Callers must set AppCommonObject, RaceDate, Place and No before calling Init. The queries in
''' Init, GetDenma and btnCopyMemo_Click and the POST in btnSave_Click are built from these fields,
''' while RaceName only fills the label.
''' </summary>
Public Class frmYosoD

    ' 共通オブジェクト
    Private appCommon As AppCommon

    ' 初期中フラグ
    Private _isInit As Boolean = True
    ' 内容変更フラグ
    Private _isEdited As Boolean = False
    ' データベース上のレースデータ存在フラグ
    Private _isExistRace As Boolean
    ' データベース上の予想データ存在フラグ
    Private _isExistYoso As Boolean
    ' 開催日
    Private _date As Date
    ' 場
    Private _place As String
    ' 競馬場番号
    Private _no As String
    ' エラーメッセージ
    Private _errorMsg As String

    Public Property AppCommonObject() As AppCommon
        Get
            Return Me.appCommon
        End Get
        Set(ByVal value As AppCommon)
            Me.appCommon = value
        End Set
    End Property

    ''' <summary>
    ''' 開催日
    ''' </summary>
    Public WriteOnly Property RaceDate() As Date
        Set(ByVal value As Date)
            Me._date = value
        End Set
    End Property
    ''' <summary>
    ''' 場
    ''' </summary>
    Public WriteOnly Property Place() As String
        Set(ByVal value As String)
            Me._place = value
        End Set
    End Property
    ''' <summary>
    ''' 競馬場番号
    ''' </summary>
    Public WriteOnly Property No() As String
        Set(ByVal value As String)
            Me._no = value
        End Set
    End Property
    ''' <summary>
    ''' レース名
    ''' </summary>
    Public WriteOnly Property RaceName() As String
        Set(ByVal value As String)
            Me.lblRaceName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' エラーメッセージ
    ''' </summary>
    Public ReadOnly Property ErrorMsg() As String
        Get
            Return Me._errorMsg
        End Get
    End Property

    ''' <summary>
    ''' SQL文字列リテラル用に値をエスケープする
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty string so the concatenated SQL still has a valid literal.
        ' Doubling quotes keeps a value inside its literal: a'b becomes 'a''b'.
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' 初期化する
    ''' </summary>
    ''' <returns>成否</returns>
    Public Function Init() As Boolean

        Me._errorMsg = ""

        ' 競馬予想Ｄから予想データを取得
        Try
            ' GetDenma clears and refills the grid. Any exception from the remote query or from
            ' filling the grid ends here, and Init returns False with a message.
            Me.GetDenma()
            If Me._isExistRace = False Then
                Me._errorMsg = "競馬予想Ｄには当レースのレースデータがありません"
                Return False
            End If
        Catch ex As Exception
            Me._errorMsg = "競馬予想Ｄから予想データ取得に失敗しました"
            Return False
        End Try

        ' 指数ビューワでの予想印を設定
        Dim ds As DataSet = Me.appCommon.DAO.ExecuteQuery("SELECT * FROM mark WHERE date = '" & Me._date.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._place) & "' AND raceNo = '" & SqlText(Me._no) & "'")
        Dim i, j As Integer
        For i = 0 To ds.Tables(0).Rows.Count - 1
            Dim markRow As DataRow = ds.Tables(0).Rows(i)
            ' -1 means no matching row was found; Exit For keeps the first match.
            j = -1
            For Each row As DataGridViewRow In Me.dgvDen.Rows
                If row.Cells("馬").Value.ToString = markRow("umaNo").ToString Then
                    j = row.Index
                    Exit For
                End If
            Next

            If j >= 0 Then
                Me.dgvDen.Rows(j).Cells("ビューワ印").Value = markRow("mark").ToString
            End If
            markRow = Nothing
        Next

        ' 指数ビューワでの自信度を設定
        ds = Me.appCommon.DAO.ExecuteQuery("SELECT * FROM jishindo WHERE date = '" & Me._date.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._place) & "' AND raceNo = '" & SqlText(Me._no) & "'")
        Me.lblJishindo.Text = ""
        If ds.Tables(0).Rows.Count > 0 Then
            Me.lblJishindo.Text = ds.Tables(0).Rows(0)("jishindo").ToString
        End If
        ' 競馬予想Ｄに登録済みで無ければ設定
        If Me._isExistYoso = False Then
            ' This replaces the default 'C' that GetDenma put in the combo, and it blanks the
            ' combo when the viewer has no confidence.
            Me.cmbJishindo.Text = Me.lblJishindo.Text
        End If

        ' From here on, changes made through the controls mark the form as edited.
        Me._isInit = False
        Return True
    End Function

    Private Sub frmYosoD_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The prompt appears only when there are unsaved edits; answering No, the default button,
        ' cancels the close.
        If Me._isEdited Then
            If MessageBox.Show("変更内容が破棄されます。よろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Both addresses come from configuration through frmMdi.ConfigByHttp and are built before
        ' the edit check. The second is a base address followed by the race date as yyyyMMdd.
        Dim postUrl As String = "http://" + My.Forms.frmMdi.ConfigByHttp("KeibaYosoDServer").ToString() + "/mnt/updateYosoForC.php"
        Dim myYosoUrl As String = My.Forms.frmMdi.ConfigByHttp("KeibaYosoDMyYosoUrl").ToString() + Me._date.ToString("yyyyMMdd")

        ' 何も変更が無ければ終了
        If Me._isEdited = False Then
            MessageBox.Show("内容変更されていません")
            Return
        End If

        ' マークされているか確認
        Dim isChecked As Boolean = False
        Dim i As Integer
        ' Saving needs at least one row with a mark or a non-blank comment, and the loop stops at
        ' the first such row. Comments are trimmed before the check, but marks are not.
        For i = 0 To Me.dgvDen.Rows.Count - 1

            ' 印とコメントがチェック
            If Me.dgvDen.Rows(i).Cells("印").Value IsNot Nothing AndAlso _
                Me.dgvDen.Rows(i).Cells("印").Value.ToString <> "" Then
                isChecked = True
                Exit For
            End If
            If Me.dgvDen.Rows(i).Cells("コメント").Value IsNot Nothing AndAlso _
                Me.dgvDen.Rows(i).Cells("コメント").Value.ToString.Trim <> "" Then
                isChecked = True
                Exit For
            End If
        Next

        If isChecked = False Then
            MessageBox.Show("予想が入力されていません")
            Return
        End If

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
        ' Credentials, comments and horse names are URL-encoded as UTF-8. Date, place, race number
        ' and confidence are appended as they are.
        Dim parameter As String = "id=" + System.Web.HttpUtility.UrlEncode(Me.appCommon.YosoDLoginId, enc)

        parameter &= "&pass=" + System.Web.HttpUtility.UrlEncode(Me.appCommon.YosoDPass, enc)
        parameter &= "&date=" + Me._date.ToString("yyyyMMdd")
        parameter &= "&place=" + Me._place
        parameter &= "&race_no=" + Me._no

        parameter &= "&race_comment=" + System.Web.HttpUtility.UrlEncode(Me.txtComment.Text, enc)
        parameter &= "&jishindo=" + Me.cmbJishindo.Text

        Dim umaNo As Integer
        Dim comment As String
        ' 馬単位の予想を登録
        For umaNo = 1 To Me.dgvDen.Rows.Count

            ' 印
            Dim mark As String = ""
            If Me.dgvDen.Rows(umaNo - 1).Cells("印").Value IsNot Nothing Then
                mark = Me.dgvDen.Rows(umaNo - 1).Cells("印").Value.ToString
            End If
            parameter &= "&mark" + umaNo.ToString + "=" + System.Web.HttpUtility.UrlEncode(mark, enc)
            parameter &= "&uma_name" + umaNo.ToString + "=" + System.Web.HttpUtility.UrlEncode(Me.dgvDen.Rows(umaNo - 1).Cells("馬名").Value.ToString, enc)

            ' コメント
            comment = ""
            If Me.dgvDen.Rows(umaNo - 1).Cells("コメント").Value IsNot Nothing Then
                comment = Me.dgvDen.Rows(umaNo - 1).Cells("コメント").Value.ToString
            End If
            parameter &= "&comment" + umaNo.ToString + "=" + System.Web.HttpUtility.UrlEncode(comment, enc)
        Next

        Dim postResponse As String = ""
        Try
            ' A transport failure is rethrown as an ApplicationException wrapping the cause, so
            ' this handler shows no message for it.
            postResponse = General.PostHttp(postUrl + "?inencode=UTF-8&outencode=UTF-8", parameter, "UTF-8")
        Catch ex As Exception
            Throw New ApplicationException("予想サーバ保存エラー", ex)
        End Try

        ' An exact "[0]" reply means saved, a reply starting with "[1]" means an authentication
        ' failure, and one starting with "[2]" means the race is closed; anything else is reported
        ' as an internal error. Only success clears _isEdited, so after a failure the close prompt
        ' still appears.
        If postResponse = "[0]" Then
            Me._isEdited = False
            If MessageBox.Show("競馬予想Ｄに予想登録しました。" + vbCrLf + vbCrLf + "ブラウザで競馬予想Ｄのサイトを開き、自分の予想を見ますか？" + vbCrLf + "（ブログパーツのタグはサイトから取得できます。）", "登録完了", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                System.Diagnostics.Process.Start(myYosoUrl)
            End If
        ElseIf postResponse.StartsWith("[1]") Then
            MessageBox.Show("予想登録時に認証エラーが発生しました。")
        ElseIf postResponse.StartsWith("[2]") Then
            MessageBox.Show("このレースの予想登録はすでに締め切られています。")
        Else
            MessageBox.Show("予想登録時に内部エラーが発生しました。")
        End If
    End Sub

    Private Sub dgvDen_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDen.CellEnter
        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' Entering the mark column sends F4 to open its drop-down, and entering the comment column
        ' sends F2 to start editing, so a single click is enough. The type checks keep the keys
        ' from being sent if a column's type differs.
        If dgv.Columns(e.ColumnIndex).Name = "印" AndAlso TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
            SendKeys.Send("{F4}")
        End If
        If dgv.Columns(e.ColumnIndex).Name = "コメント" AndAlso TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewTextBoxColumn Then
            SendKeys.Send("{F2}")
        End If
    End Sub

    Private Sub btnCopyMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyMark.Click
        Dim cmb As DataGridViewComboBoxColumn = CType(Me.dgvDen.Columns("印"), DataGridViewComboBoxColumn)
        Dim m As String

        ' コピー抜けありか判断
        Dim isFaultTheCopy As Boolean = False

        ' コピーする印が１つも無ければtrue
        Dim isEmptyMark As Boolean = True
        Dim i, j As Integer

        ' Every mark cell is cleared first, so marks the user already set are replaced, and rows
        ' with no viewer mark end up empty.
        For i = 0 To Me.dgvDen.Rows.Count - 1

            ' コピー先を空にする
            Me.dgvDen.Rows(i).Cells("印").Value = ""

            ' コピー元の印取得
            m = Me.dgvDen.Rows(i).Cells("ビューワ印").Value.ToString

            ' コピー元が空でない場合
            If m <> "" Then

                ' コメボ印にコピー元があるか探し、あればコピー
                For j = 0 To cmb.Items.Count - 1
                    If cmb.Items.Item(j).ToString = m Then
                        Me.dgvDen.Rows(i).Cells("印").Value = m
                        Exit For
                    End If
                Next

                ' コメボ印になければコピー抜けありとする
                If j > cmb.Items.Count - 1 Then
                    isFaultTheCopy = True
                End If

                ' コピーする印が１つでもあるなら
                isEmptyMark = False
            End If

        Next

        ' The messages are checked in order of priority: no viewer marks at all, then some marks
        ' not copied, then success.
        If isEmptyMark Then
            MessageBox.Show("ビューワーに予想印が１つも設定されていません", "ビューワでの予想印がありません")

        ElseIf isFaultTheCopy = True Then
            MessageBox.Show("自動でコピーできなかった予想印があります。" & vbCrLf & "必要に応じて競馬予想Ｄの予想印を設定して下さい。", "コピー抜けがあります")

        Else
            MessageBox.Show("予想印をコピーしました")
        End If
    End Sub

    ''' <summary>
    ''' 競馬予想Ｄから出馬表の予想IDの予想を取得する
    ''' </summary>
    Private Sub GetDenma()

        ' 馬の予想情報を取得
        Dim sb As New System.Text.StringBuilder
        ' The LEFT JOINs keep every horse of the race even without a prediction. The id filters
        ' sit in the ON clauses, so unmatched rows give nulls, which ifnull turns into '' or into
        ' 'C' for confidence.
        sb.Append("SELECT A.waku_no, A.uma_no, A.uma_name")
        sb.Append(",A.kisyu_name")
        sb.Append(",ifnull(D.mark,'') as mark, ifnull(D.comment,'') as comment")
        sb.Append(",ifnull(E.comment,'') as r_comment")
        sb.Append(",ifnull(E.jishindo,'C') as jishido")
        sb.Append(",ifnull(E.entry,'') as entry")
        sb.Append(" FROM bm_den2 AS A")
        sb.Append(" LEFT JOIN bm_yoso2 AS D")
        sb.Append(" ON A.date = D.date")
        sb.Append(" AND A.place = D.place")
        sb.Append(" AND A.race_no = D.race_no")
        sb.Append(" AND A.uma_name = D.uma_name")
        sb.Append(" AND D.id = '" + SqlText(Me.appCommon.YosoDOpenId) + "'")
        sb.Append(" LEFT JOIN bm_yoso1 AS E")
        sb.Append(" ON A.date = E.date")
        sb.Append(" AND A.place = E.place")
        sb.Append(" AND A.race_no = E.race_no")
        sb.Append(" AND E.id = '" + SqlText(Me.appCommon.YosoDOpenId) + "'")
        ' The remote tables take yyyyMMdd dates, unlike the local yyyy-MM-dd format.
        sb.Append(" WHERE A.date = '" + Me._date.ToString("yyyyMMdd") + "'")
        sb.Append(" AND A.place = '" + SqlText(Me._place) + "'")
        sb.Append(" AND A.race_no = '" + SqlText(Me._no) + "'")
        sb.Append(" ORDER BY A.uma_no")

        Dim ds As DataTable = KGeneral.KeibaYosoDExecuteQuery(sb.ToString, My.Forms.frmMdi.ConfigByHttp("KeibaYosoDServer").ToString())

        ' These are reset before the grid is filled, so an empty result leaves the form blank and
        ' both flags False.
        Me.txtComment.Text = ""
        Me._isExistRace = False
        Me._isExistYoso = False
        Me.dgvDen.Rows.Clear()

        If ds.Rows.Count > 0 Then

            ' データベース上にレースが存在する
            Me._isExistRace = True

            Dim i As Integer
            ' 馬一覧を取得
            For i = 0 To ds.Rows.Count - 1
                Me.dgvDen.Rows.Add()
                Me.dgvDen.Rows(i).Cells("馬").Value = ds.Rows(i).Item("uma_no").ToString
                Me.dgvDen.Rows(i).Cells("馬名").Value = ds.Rows(i).Item("uma_name").ToString
                ' Jockey names longer than three characters keep only their first three
                ' characters; shorter names are shown whole.
                If ds.Rows(i).Item("kisyu_name").ToString.Length > 3 Then
                    Me.dgvDen.Rows(i).Cells("騎手").Value = ds.Rows(i).Item("kisyu_name").ToString.Substring(0, 3)
                Else
                    Me.dgvDen.Rows(i).Cells("騎手").Value = ds.Rows(i).Item("kisyu_name").ToString
                End If

                Me.dgvDen.Rows(i).Cells("印").Value = ds.Rows(i).Item("mark").ToString
                Me.dgvDen.Rows(i).Cells("コメント").Value = ds.Rows(i).Item("comment").ToString

                ' The race-level columns from the bm_yoso1 join repeat on every row, so only the
                ' first row is read.
                If i = 0 Then
                    ' 予想の見解
                    Me.txtComment.Text = ds.Rows(i).Item("r_comment").ToString
                    ' 予想自信度
                    Me.cmbJishindo.Text = ds.Rows(i).Item("jishido").ToString

                    ' データベース上に予想が存在するか設定
                    If ds.Rows(i).Item("entry").ToString <> "" Then
                        Me._isExistYoso = True
                    End If
                End If

                ' Left empty here; Init fills it afterwards from the local mark table.
                Me.dgvDen.Rows(i).Cells("ビューワ印").Value = ""

            Next
        End If
    End Sub

    Private Sub btnCopyMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyMemo.Click

        ' メモ取得
        Dim ds As DataSet = Me.appCommon.DAO.ExecuteQuery("SELECT yoso FROM memo WHERE date = '" & Me._date.ToString("yyyy-MM-dd") & "' AND place = '" & SqlText(Me._place) & "' AND raceNo = '" & SqlText(Me._no) & "'")
        Dim yoso As String = ""
        If ds.Tables(0).Rows.Count > 0 Then
            yoso = ds.Tables(0).Rows(0)("yoso").ToString.Trim
        End If

        ' A memo holding only whitespace counts as empty because it was trimmed.
        If yoso = "" Then
            MessageBox.Show("予想メモに何も書かれていません。")
        Else
            ' クリップボードにコピー
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(yoso)
            MessageBox.Show("予想メモをクリップボードにコピーしました。必要に応じて「予想の見解・買い目など」に貼り付けて下さい。")
        End If
    End Sub

    Private Sub dgvDen_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDen.CellValueChanged
        ' 初期中で無ければ， 内容変更フラグ = true
        If Me._isInit = False Then
            ' Any grid cell change after Init counts as an edit, including changes made by
            ' btnCopyMark_Click.
            Me._isEdited = True
        End If
    End Sub

    Private Sub txtComment_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtComment.TextChanged
        ' 初期中で無ければ， 内容変更フラグ = true
        If Me._isInit = False Then
            ' Text typed or pasted into the race comment counts as an edit once Init has finished.
            Me._isEdited = True
        End If
    End Sub

    Private Sub cmbJishindo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJishindo.SelectedIndexChanged
        ' 初期中で無ければ， 内容変更フラグ = true
        If Me._isInit = False Then
            ' A change of the confidence selection after Init counts as an edit.
            Me._isEdited = True
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Close raises FormClosing, so unsaved edits still trigger the confirmation prompt.
        Me.Close()
    End Sub

    ''' <summary>
    ''' All loading is done by Init, which callers invoke before showing the form.
    ''' </summary>
    Private Sub frmYosoD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

End Class

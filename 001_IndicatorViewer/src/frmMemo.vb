''' <summary>
''' Shows and saves the forecast and result memos for one race. The caller sets RaceDate, Place, No,
''' AppCommonObject, the two memo texts and the horse names before showing the form. The memo
''' setters also record the loaded text as a baseline. Saving compares the text boxes with that
''' baseline and then runs a DELETE or an INSERT OR REPLACE on the memo table. Closing with unsaved
''' differences asks for confirmation, and the horse list supports copying a name to the clipboard.
''' </summary>
Public Class frmMemo

    ' 共通クラス
    Private appCommon As AppCommon

    ' 表示前の予想メモ
    Private prevYosoMemo As String = ""

    ' 表示前の結果メモ
    Private prevKekkaMemo As String = ""

    ' Setter - レース日付
    Public WriteOnly Property RaceDate() As DateTime
        Set(ByVal value As DateTime)
            _date = value
        End Set
    End Property
    ''' <summary>
    ''' Only the yyyy-MM-dd form is written to SQL, so any time-of-day part is dropped.
    ''' </summary>
    Dim _date As DateTime

    ' Setter - 場所ID
    Public WriteOnly Property Place() As String
        Set(ByVal value As String)
            _place = value
        End Set
    End Property
    Dim _place As String

    ' Setter - レース番号
    Public WriteOnly Property No() As String
        Set(ByVal value As String)
            _no = value
        End Set
    End Property
    Dim _no As String

    ' Property
    Public Property AppCommonObject() As AppCommon
        Get
            Return appCommon
        End Get
        Set(ByVal value As AppCommon)
            appCommon = value
        End Set
    End Property

    ' Setter - 予想メモ
    Public WriteOnly Property YosoMemo() As String
        Set(ByVal value As String)
            txtYosoMemo.Text = value
            ' Setting the baseline together with the text makes a freshly loaded memo count as
            ' unchanged, so closing without edits raises no prompt.
            prevYosoMemo = value
        End Set
    End Property

    ' Setter - レース結果メモ
    Public WriteOnly Property KekkaMemo() As String
        Set(ByVal value As String)
            txtKekkaMemo.Text = value
            prevKekkaMemo = value
        End Set
    End Property

    ' Setter - 馬名
    Public WriteOnly Property Bamei() As String
        Set(ByVal value As String)
            ' Each assignment appends one list entry and nothing clears the list, so repeated sets
            ' build up the list of names.
            lstUmaName.Items.Add(value)
        End Set
    End Property

    ''' <summary>
    ''' 保存ボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' If neither box differs from its baseline, nothing is written.
        If (txtYosoMemo.Text.Equals(prevYosoMemo) And txtKekkaMemo.Text.Equals(prevKekkaMemo)) Then
            Return
        End If

        Dim sqlList As New ArrayList
        Dim strSql As String = ""

        ' Deletes when both boxes are now empty and a memo was stored before; any other case goes
        ' to INSERT OR REPLACE.
        If (txtYosoMemo.Text.Equals("") And txtKekkaMemo.Text.Equals("") And Not (prevYosoMemo.Equals("") And prevKekkaMemo.Equals(""))) Then

            ' 予想メモ・結果メモ共に空白の場合はレコードを削除する
            strSql = "DELETE FROM memo "
            ' For example, a race date of 2 March 2024 becomes '2024-03-02'.
            strSql &= " WHERE date = '" & _date.ToString("yyyy-MM-dd") & "'"
            strSql &= " AND place = '" & Replace(_place, "'", "''") & "'"
            strSql &= " AND raceNo = '" & Replace(_no, "'", "''") & "'"
        Else
            ' レコードを追加する
            strSql = "INSERT OR REPLACE INTO memo values ("
            ' Values are positional, so their order must match the memo table's column order: save
            ' time, race date, place, race number, forecast memo and result memo.
            strSql &= "'" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "', "
            strSql &= "'" & _date.ToString("yyyy-MM-dd") & "', "
            strSql &= "'" & Replace(_place, "'", "''") & "', "
            strSql &= "'" & Replace(_no, "'", "''") & "', "
            ' Single quotes are doubled so a memo such as It's good stays one string literal.
            strSql &= "'" & txtYosoMemo.Text.Replace("'", "''") & "', "
            strSql &= "'" & txtKekkaMemo.Text.Replace("'", "''") & "'"
            strSql &= ")"
        End If

        sqlList.Add(strSql)
        ' appCommon must be assigned through AppCommonObject before the first save.
        appCommon.DAO.ExecuteNonQuerys(sqlList)

        ' The saved text becomes the new baseline, so a later close does not warn.
        prevYosoMemo = txtYosoMemo.Text
        prevKekkaMemo = txtKekkaMemo.Text

    End Sub

    ''' <summary>
    ''' 閉じるボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' フォームクローズイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMemo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Either memo differing is enough to prompt, and answering No cancels the close.
        If (Not txtYosoMemo.Text.Equals(prevYosoMemo) Or Not txtKekkaMemo.Text.Equals(prevKekkaMemo)) Then
            If (MessageBox.Show("変更は破棄されます。よろしいですか？", "確認", MessageBoxButtons.YesNo) = DialogResult.No) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 馬名のコピーボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        ' ｸﾘｯﾌﾟﾎﾞｰﾄﾞへコピー
        My.Computer.Clipboard.Clear()
        ' The clipboard has already been cleared, so with no selection it is left empty.
        If lstUmaName.SelectedItem IsNot Nothing Then
            My.Computer.Clipboard.SetText(lstUmaName.SelectedItem.ToString())
        End If
    End Sub

    ''' <summary>
    ''' A double-click runs the same copy as the copy button.
    ''' </summary>
    Private Sub lstUmaName_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstUmaName.MouseDoubleClick
        ' ｸﾘｯﾌﾟﾎﾞｰﾄﾞへコピー
        cmdCopy_Click(sender, e)
    End Sub

    Private Sub frmMemo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class

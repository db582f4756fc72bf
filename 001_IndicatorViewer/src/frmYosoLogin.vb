''' <summary>
''' Login dialog that checks the typed ID and password against bm_yoso_user and, on a match, copies
''' the row's open_id, login_id, pass and name into the AppCommon object. The caller must set
''' AppCommonObject before login succeeds, since the OK handler writes through _appCommon. Both
''' buttons hide the form rather than close it, leaving DialogResult for the caller of ShowDialog;
''' the three links open addresses read by key from frmMdi.ConfigByHttp.
''' </summary>
Public Class frmYosoLogin

    ''' <summary>
    ''' 親フォームの共有変数へのアクセス
    ''' </summary>
    ''' <value>共有変数</value>
    ''' <returns>共有変数</returns>
    ''' <remarks></remarks>
    Public Property AppCommonObject() As AppCommon
        Get
            Return _appCommon
        End Get
        Set(ByVal value As AppCommon)
            _appCommon = value
        End Set
    End Property

    Private _appCommon As AppCommon

    ''' <summary>
    ''' [キャンセル]ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '戻り値にキャンセルを設定する
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Hiding keeps the instance alive, so the caller can still read DialogResult and show the
        ' form again.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' [ログイン]ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim ds As DataTable
        Dim sbSelect As New System.Text.StringBuilder

        sbSelect.Append("SELECT *")
        sbSelect.Append(" FROM bm_yoso_user")
        ' Single quotes are doubled so that the typed text stays inside the SQL string literals.
        sbSelect.Append(" WHERE login_id = '" & Me.txtLoginID.Text.Replace("'", "''") & "'")
        sbSelect.Append(" AND pass = '" & Me.txtPass.Text.Replace("'", "''") & "'")
        ' The server setting is read by key from frmMdi.ConfigByHttp; the returned table is
        ' checked only for having rows.
        ds = KGeneral.KeibaYosoDExecuteQuery(sbSelect.ToString, frmMdi.ConfigByHttp.Item("KeibaYosoDServer").ToString)
        If ds.Rows.Count = 0 Then
            MessageBox.Show("IDまたはパスワードが違います")
        Else

            ' If several rows match, only the first one is used.
            _appCommon.YosoDOpenId = ds.Rows(0).Item("open_id").ToString
            _appCommon.YosoDLoginId = ds.Rows(0).Item("login_id").ToString
            _appCommon.YosoDPass = ds.Rows(0).Item("pass").ToString
            _appCommon.YosoDName = ds.Rows(0).Item("name").ToString

            MessageBox.Show("ログイン成功しました。", _appCommon.YosoDName & "さん")

            '戻り値にOKを設定する
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        End If
    End Sub

    Private Sub lblGetID_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblGetID.LinkClicked

        System.Diagnostics.Process.Start(frmMdi.ConfigByHttp.Item("KeibaYosoDRegisterUrl").ToString)

    End Sub

    ''' <summary>
    ''' [ID/パスワードの再取得]リンク押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        System.Diagnostics.Process.Start(frmMdi.ConfigByHttp.Item("KeibaYosoDReminderUrl").ToString)

    End Sub

    ''' <summary>
    ''' [競馬予想Dとは？]リンク押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        System.Diagnostics.Process.Start(frmMdi.ConfigByHttp.Item("KeibaYosoDAboutUrl").ToString)

    End Sub
End Class

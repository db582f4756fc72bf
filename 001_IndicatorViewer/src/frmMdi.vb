''' <summary>
''' The main window: loads the configuration and the database at start, lists the races and
''' opens each as an index table (frmShow) in an MDI child.
''' </summary>
Public Class frmMdi

    ''' <summary>
    ''' Made in Load and handed to every frmShow and login dialog opened here, so all of them share
    ''' its DAO.
    ''' </summary>
    Private _appCommon As AppCommon
    ''' <summary>
    ''' A key that occurs on several lines keeps the value of its last line.
    ''' </summary>
    Private _configByHttp As New Dictionary(Of String, String)
    ''' <summary>
    ''' Filled in the same loop as lstRace.Items, so index i of the list box is _races(i). Adding or
    ''' removing items must keep the two in step.
    ''' </summary>
    Private _races As New List(Of AppCommon.Denma)
    ''' <summary>
    ''' The menu item now in MenuStrip1, or Nothing; kept so that SetCourseBiasMenu can remove it
    ''' before it adds a new one.
    ''' </summary>
    Private _courseBiasMenu As MenuItemAnyURL

    ''' <summary>
    ''' The configuration fetched from My.Settings.ConfigUrl at start, one key=value a line.
    ''' </summary>
    Public ReadOnly Property ConfigByHttp() As Dictionary(Of String, String)
        Get
            Return _configByHttp
        End Get
    End Property

    Private Sub frmMdi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Splitting on both CR and LF with RemoveEmptyEntries accepts CRLF or LF endings and skips
        ' blank lines.
        For Each line As String In General.GetHttp(My.Settings.ConfigUrl, "UTF-8").Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            ' pos > 0 drops lines with no '=' and lines with an empty key. The value is everything
            ' after the first '=', so "a=b=c" gives a → "b=c".
            Dim pos As Integer = line.IndexOf("="c)
            If pos > 0 Then _configByHttp(line.Substring(0, pos)) = line.Substring(pos + 1)
        Next

        ' These are the defaults the settings ship with, not the user's current values.
        AppCommon.DefBackT = My.Settings.Properties("BackT").DefaultValue.ToString
        AppCommon.DefBackD = My.Settings.Properties("BackD").DefaultValue.ToString
        AppCommon.DefBackI = My.Settings.Properties("BackI").DefaultValue.ToString
        AppCommon.DefForeN = My.Settings.Properties("ForeN").DefaultValue.ToString
        AppCommon.DefForeH2 = My.Settings.Properties("ForeH2").DefaultValue.ToString
        AppCommon.DefForeH1 = My.Settings.Properties("ForeH1").DefaultValue.ToString

        _appCommon = New AppCommon
        ' The upgrades run in ascending order and each one reads DBSchemaVer again. A new or 1.0
        ' database is therefore taken through 1.1 and 1.2 to 1.3 in one start.
        If Not IO.File.Exists(_appCommon.DBFileName) Then _appCommon.CreateSchema()
        If _appCommon.DBSchemaVer = "1.0" Then _appCommon.Update1_0To1_1()
        If _appCommon.DBSchemaVer = "1.1" Then _appCommon.Update1_1To1_2()
        If _appCommon.DBSchemaVer = "1.2" Then _appCommon.Update1_2To1_3()
        ' Any other version, a newer one included, ends the start before the race list is read.
        If _appCommon.DBSchemaVer <> AppCommon.RequiredDbVer Then
            MessageBox.Show("データベースのバージョン(" & _appCommon.DBSchemaVer & ")に対応していません。", "起動できません")
            Me.Close()
            Return
        End If

        ' Newest date first, then place and race number.
        For Each row As DataRow In _appCommon.DAO.ExecuteQuery("SELECT * FROM denma ORDER BY date DESC, place, raceNo").Tables(0).Rows
            Dim denma As AppCommon.Denma = AppCommon.ToRecord(Of AppCommon.Denma)(row)
            _races.Add(denma)
            ' For example "26/12/27 中山 11R サンプル記念".
            lstRace.Items.Add(denma.date.ToString("yy/MM/dd") & " " & KGeneral.GetPlace(denma.place) & " " & denma.no & "R " & denma.name)
        Next
        SetCourseBiasMenu()
    End Sub

    ''' <summary>
    ''' Shows the race's index table, or brings it forward when it is already open.
    ''' </summary>
    Private Sub lstRace_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRace.DoubleClick
        ' SelectedIndex is -1 when no race is selected.
        If lstRace.SelectedIndex < 0 Then Return
        Dim denma As AppCommon.Denma = _races(lstRace.SelectedIndex)
        For Each child As Form In Me.MdiChildren
            ' Matching the Denma given when each table opened keeps a race to one table.
            If TypeOf child Is frmShow AndAlso CType(child, frmShow).Denma.Equals(denma) Then
                child.Activate()
                Return
            End If
        Next
        Dim frm As New frmShow
        frm.AppCommonObject = _appCommon
        frm.Denma = denma
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub lstRace_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstRace.KeyDown
        ' Enter acts as a double-click on the selected race.
        If e.KeyCode = Keys.Enter Then lstRace_DoubleClick(sender, e)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills frmConfig from My.Settings; on OK saves its values and draws the open index tables
    ''' again.
    ''' </summary>
    Private Sub mnuConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfig.Click
        Using dlg As New frmConfig
            dlg.rdoSeisekiRight.Checked = My.Settings.SeisekiRight
            dlg.rdoSeisekiLeft.Checked = Not My.Settings.SeisekiRight
            ' The settings hold six hex digits without '#', so '#' is added for FromHtml. ToHex
            ' writes them back in the same form.
            dlg.BackT = ColorTranslator.FromHtml("#" & My.Settings.BackT)
            dlg.BackD = ColorTranslator.FromHtml("#" & My.Settings.BackD)
            dlg.BackI = ColorTranslator.FromHtml("#" & My.Settings.BackI)
            dlg.ForeN = ColorTranslator.FromHtml("#" & My.Settings.ForeN)
            dlg.ForeH2 = ColorTranslator.FromHtml("#" & My.Settings.ForeH2)
            dlg.ForeH1 = ColorTranslator.FromHtml("#" & My.Settings.ForeH1)
            dlg.chkShadow.Checked = My.Settings.IsShadow
            dlg.chkAntiAlias.Checked = My.Settings.IsAntiAlias
            dlg.txtCourseBiasDir.Text = My.Settings.CourseBiasPath
            ' Cancel returns before anything is saved or redrawn.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            My.Settings.SeisekiRight = dlg.rdoSeisekiRight.Checked
            My.Settings.BackT = ToHex(dlg.BackT)
            My.Settings.BackD = ToHex(dlg.BackD)
            My.Settings.BackI = ToHex(dlg.BackI)
            My.Settings.ForeN = ToHex(dlg.ForeN)
            My.Settings.ForeH2 = ToHex(dlg.ForeH2)
            My.Settings.ForeH1 = ToHex(dlg.ForeH1)
            My.Settings.IsShadow = dlg.IsShadow
            My.Settings.IsAntiAlias = dlg.IsAntiAlias
            My.Settings.CourseBiasPath = dlg.txtCourseBiasDir.Text
            ' Save persists the values, so they survive a new settings instance.
            My.Settings.Save()
        End Using

        ' DrawGrid reads My.Settings each time, so every open table takes up the new colours and
        ' past-race order.
        SetCourseBiasMenu()
        For Each child As Form In Me.MdiChildren
            If TypeOf child Is frmShow Then CType(child, frmShow).DrawGrid()
        Next
    End Sub

    Private Sub mnuYosoDLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYosoDLogin.Click
        Using frm As New frmYosoLogin
            frm.AppCommonObject = _appCommon
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Lists one item for each open index table each time the menu opens.
    ''' </summary>
    Private Sub mnuWindow_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindow.DropDownOpening
        ' Rebuilt on every opening, so closed tables drop out of the menu.
        mnuWindow.DropDownItems.Clear()
        For Each child As Form In Me.MdiChildren
            If TypeOf child Is frmShow Then mnuWindow.DropDownItems.Add(New ChildFormsMenuItem(child))
        Next
    End Sub

    ''' <summary>
    ''' The 枠別脚質別複勝率 menu is present while a path is set in the options.
    ''' </summary>
    Private Sub SetCourseBiasMenu()
        ' Removing the old item first keeps at most one such item; the new one goes just before
        ' the Window menu.
        If _courseBiasMenu IsNot Nothing Then MenuStrip1.Items.Remove(_courseBiasMenu)
        _courseBiasMenu = Nothing
        If My.Settings.CourseBiasPath <> "" Then
            _courseBiasMenu = New MenuItemAnyURL("枠別脚質別複勝率", My.Settings.CourseBiasPath)
            MenuStrip1.Items.Insert(MenuStrip1.Items.IndexOf(mnuWindow), _courseBiasMenu)
        End If
    End Sub

    Private Shared Function ToHex(ByVal color As Color) As String
        ' Alpha is dropped; each channel becomes two upper-case hex digits, for example R 0, G 0,
        ' B 255 → "0000FF".
        Return String.Format("{0:X2}{1:X2}{2:X2}", color.R, color.G, color.B)
    End Function

End Class

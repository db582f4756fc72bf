Public Class RaceMenuTests

    ''' <summary>
    ''' Builds a new frmYosoD for the race shown in card and shares its AppCommonObject, so the form
    ''' reads the same database and login state. Init must succeed, and the caller owns and disposes
    ''' the form.
    ''' </summary>
    Private Shared Function YosoD(ByVal card As frmShow) As frmYosoD
        Dim frm As New frmYosoD
        frm.AppCommonObject = card.AppCommonObject
        frm.RaceDate = card.Denma.date
        frm.Place = card.Denma.place
        frm.No = card.Denma.no
        Assert.True(frm.Init())
        Return frm
    End Function

    <Fact>
    Public Sub MarksAndJishindoAreStoredShownAndSeenByTheResultAndYosoD()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(1)
                Try
                    ' The mark is chosen on column 2 but appears in column 0 of the same row;
                    ' jishindo is set from column 9 of that row.
                    Viewer.Choose(card, 0, 2, "印", "◎")
                    Viewer.Choose(card, 0, 9, "自信度", "B")
                    Assert.Equal("◎", card.grid(0, 0))
                    Dim resultMark As String = Nothing
                    Viewer.OnNextDialog("frmResult",
                        Sub(f)
                            resultMark = CType(f, frmResult).lstResult.Items(0).SubItems(2).Text
                            Viewer.Press(f, "閉じる")
                        End Sub)
                    ' The result dialog's third column must show the mark just set, so the result
                    ' view reads the stored marks.
                    Viewer.Choose(card, 0, 2, "レース結果表示")
                    Assert.Equal("◎", resultMark)
                    ' A new frmYosoD must load both the viewer mark of row 0 and the jishindo
                    ' label from storage.
                    Using frm As frmYosoD = YosoD(card)
                        Assert.Equal("◎", frm.dgvDen.Rows(0).Cells("ビューワ印").Value)
                        Assert.Equal("B", frm.lblJishindo.Text)
                    End Using

                    Viewer.Choose(card, 0, 2, "印", "印を消す")
                    Viewer.Choose(card, 0, 2, "自信度", "自信度を消す")
                    Assert.Equal("", card.grid(0, 0))
                    ' After both are cleared, the mark and jishindo tables must hold no rows.
                    ' UNION ALL counts both at once, and the jishindo side is padded with an empty
                    ' column so the column counts match.
                    Assert.Equal(0, card.AppCommonObject.DAO.ExecuteQuery("SELECT * FROM mark UNION ALL SELECT st, date, place, raceNo, '', jishindo FROM jishindo").Tables(0).Rows.Count)
                Finally
                    card.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub TheMemoIsSavedAndShownAgain()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Try
                    Viewer.OnNextDialog("frmMemo",
                        Sub(f)
                            Dim memo As frmMemo = CType(f, frmMemo)
                            ' Race 0 has six horses in the memo list.
                            Assert.Equal(6, memo.lstUmaName.Items.Count)
                            memo.txtYosoMemo.Text = "本命は2番 C:\予想"
                            Viewer.Press(memo, "保存")
                            Viewer.Press(memo, "閉じる")
                        End Sub)
                    ' The memo is saved from row 3, column 3 and read back from row 0, column 0,
                    ' so it is tied to the race rather than to the cell it was opened from; the
                    ' backslash checks that the text is kept unchanged.
                    Viewer.Choose(card, 3, 3, "メモ")
                    Dim shown As String = Nothing
                    Viewer.OnNextDialog("frmMemo",
                        Sub(f)
                            shown = CType(f, frmMemo).txtYosoMemo.Text
                            Viewer.Press(f, "閉じる")
                        End Sub)
                    Viewer.Choose(card, 0, 0, "メモ")
                    Assert.Equal("本命は2番 C:\予想", shown)
                Finally
                    card.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub APastRaceShowsItsResultOrTheMessageThatItHasNone()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Try
                    Dim runners As Integer = 0
                    Viewer.OnNextDialog("frmResult",
                        Sub(f)
                            runners = CType(f, frmResult).lstResult.Items.Count
                            CType(f, frmResult).txtMemoKekka.Text = "C:\結果"
                            ' The post-race memo is saved from the result dialog and must show up
                            ' as the only non-empty kekka in the memo table.
                            Viewer.Press(f, "レース後メモを保存")
                            Viewer.Press(f, "閉じる")
                        End Sub)
                    Viewer.Choose(card, 0, 9, "レース結果表示")
                    Assert.Equal(6, runners)
                    Assert.Equal("C:\結果", card.AppCommonObject.DAO.ExecuteQuery("SELECT kekka FROM memo WHERE kekka <> ''").Tables(0).Rows(0)(0))

                    Dim seen As String = ""
                    Viewer.OnNextDialog("MessageBoxForm",
                        Sub(f)
                            seen = f.GetType().Name
                            Viewer.Press(f, "OK")
                        End Sub)
                    ' Column 8 of the same row must bring up a message box instead of the result
                    ' dialog.
                    Viewer.Choose(card, 0, 8, "レース結果表示")
                    Assert.Equal("MessageBoxForm", seen)
                Finally
                    card.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub RegisteringLogsInLoadsAndSavesThroughYosoD()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Dim refused As Boolean = False
                Try
                    ' A count of 0 returns at once and deletes the browser log, so URLs are
                    ' counted from here.
                    Viewer.BrowsedUrls(0)
                    Viewer.OnNextDialog("frmYosoLogin",
                        Sub(f)
                            Dim login As frmYosoLogin = CType(f, frmYosoLogin)
                            login.txtLoginID.Text = "sample"
                            login.txtPass.Text = "wrong"
                            Viewer.OnNextDialog("MessageBoxForm", Sub(box) Viewer.Press(box, "OK"))
                            ' A wrong password must leave the dialog open and the login ID empty;
                            ' each press answers the one message box it raises.
                            Viewer.Press(login, "ログイン")
                            refused = login.Visible AndAlso card.AppCommonObject.YosoDLoginId = ""
                            login.txtPass.Text = "sample-pass"
                            Viewer.OnNextDialog("MessageBoxForm", Sub(box) Viewer.Press(box, "OK"))
                            ' The second attempt goes through AcceptButton, the Enter-key path,
                            ' with the right password.
                            login.AcceptButton.PerformClick()
                        End Sub)
                    Viewer.OnNextDialog("frmYosoD",
                        Sub(f)
                            Dim yoso As frmYosoD = CType(f, frmYosoD)
                            Assert.Equal(6, yoso.dgvDen.Rows.Count)
                            yoso.dgvDen.Rows(1).Cells("印").Value = "◎"
                            yoso.txtComment.Text = "2番から"
                            ' The registration's confirmation box is answered Yes before the press
                            ' that shows it.
                            Viewer.OnNextDialog("MessageBoxForm", Sub(box) Viewer.Press(box, "Yes"))
                            Viewer.Press(yoso, "競馬予想Ｄへ予想登録")
                            yoso.Close()
                        End Sub)
                    Viewer.Choose(card, 0, 0, "競馬予想Ｄに予想登録")

                    Assert.True(refused)
                    ' The login must store the open ID, and registering must open exactly one URL
                    ' built from it.
                    Assert.Equal("1001", card.AppCommonObject.YosoDOpenId)
                    Assert.Equal(New String() {"http://127.0.0.1:8765/yosod/my/20261227"}, Viewer.BrowsedUrls(1))
                    ' A new frmYosoD must reload the mark and comment, which proves they were
                    ' saved and not only held in the form.
                    Using frm As frmYosoD = YosoD(card)
                        Assert.Equal("◎", frm.dgvDen.Rows(1).Cells("印").Value)
                        Assert.Equal("2番から", frm.txtComment.Text)
                    End Using
                Finally
                    card.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub EachLinkOpensInTheBrowserWithItsUrl()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Try
                    Viewer.BrowsedUrls(0)
                    ' The labels that end in " [" match because Choose compares only the start of
                    ' the last menu text.
                    Dim labels() As String = {"Googleで サンプルキング", "レース映像", "パドック映像", "レース結果(netkeiba.com) [", "レース結果(Yahoo!スポーツ 競馬) [", "レース結果(Keiba@nifty) [", "競馬予想Ｄの予想を見る"}
                    For Each label As String In labels
                        Viewer.Choose(card, 0, 2, label)
                    Next
                    ' The same link from column 9 builds a URL that differs in one path segment
                    ' from the column-2 one.
                    Viewer.Choose(card, 0, 9, "レース結果(Yahoo!スポーツ 競馬)")
                    Dim server As String = "http://127.0.0.1:8765/"
                    ' BrowsedUrls waits until there are labels.Length + 1 lines, so all eight URLs
                    ' are compared in click order.
                    Assert.Equal(New String() {
                        "https://www.google.co.jp/webhp?hl=ja#hl=ja&q=" & System.Web.HttpUtility.UrlEncode("サンプルキング"),
                        "https://regist.prc.jp/api/windowopen.aspx?target=race/2026/20261227/26659b&quality=2",
                        "https://regist.prc.jp/api/windowopen.aspx?target=race/2026/20261227/26659b_p&quality=1",
                        server & "netkeiba/race/202606050911/",
                        server & "yahoo/race/result/2026/06/05/09/11/result.html",
                        server & "nifty/race/202606050911",
                        server & "yosod/all/20261227-06-11.html",
                        server & "yahoo/race/result/2026/06/05/04/11/result.html"}, Viewer.BrowsedUrls(labels.Length + 1))
                Finally
                    card.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub JraDataFillsItsColumnsOrGoesToTheErrorDialog()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Dim result As frmShow = Viewer.OpenRace(1)
                Try
                    Viewer.Choose(card, 0, 0, "JRAから単勝・馬体重・騎手を取得")
                    Assert.Equal(New String() {"8.2", "470(0)", "横山武史"}, {card.grid(0, 10), card.grid(0, 11), card.grid(0, 3)})
                    Assert.Equal("武豊", card.grid(4, 3))
                    Assert.Equal("松山弘平", card.grid(5, 3))

                    Viewer.Choose(result, 0, 0, "JRAから着順を取得")
                    ' Rows 3 and 4 come back as 5 and 4, so each place follows its row's horse
                    ' rather than the row order.
                    Assert.Equal(New String() {"1", "2", "3", "5", "4", "6"}, Enumerable.Range(0, 6).Select(Function(r) result.grid(r, 12).ToString).ToArray())

                    Dim failed As Boolean = False
                    Viewer.OnNextDialog("frmError",
                        Sub(f)
                            failed = True
                            Viewer.Press(f, "閉じる")
                        End Sub)
                    ' On race 0 the order request must end in frmError and leave column 12 empty.
                    Viewer.Choose(card, 0, 0, "JRAから着順を取得")
                    Assert.True(failed)
                    Assert.Equal("", card.grid(0, 12))
                Finally
                    card.Close()
                    result.Close()
                End Try
            End Sub)
    End Sub

End Class

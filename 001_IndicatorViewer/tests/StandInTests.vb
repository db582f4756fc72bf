Public Class StandInTests

    <Fact>
    Public Sub TheRacingViewerPageGivesTheCodeOfTheRacesMeetingOrAnError()
        Assert.Equal("2026121306", KGeneral.GetJraRvTsusanSyu(#12/13/2026#, "06", "11", "05", "04"))
        ' The second call, with another date and the last argument changed, must throw
        ' ApplicationException rather than return a code.
        Assert.Throws(Of ApplicationException)(Function() KGeneral.GetJraRvTsusanSyu(#12/6/2026#, "06", "11", "05", "02"))
    End Sub

    <Fact>
    Public Sub TheCourseBiasMenuIsPresentWhileAPathIsSetAndStartsTheProgram()
        Viewer.Run(
            Sub()
                Dim exe As String = IO.Path.Combine(Viewer.Root, "stubs", "CourseBias", "bin", "Debug", "net48", "CourseBias.exe")
                Dim log As String = IO.Path.Combine(IO.Path.GetDirectoryName(exe), "CourseBias.log")
                IO.File.Delete(log)
                ' Sets the path through frmConfig. The timer fills in and confirms the dialog
                ' while the click on mnuConfig waits.
                Dim setPath As Action(Of String) =
                    Sub(path)
                        Viewer.OnNextDialog("frmConfig",
                            Sub(f)
                                CType(f, frmConfig).txtCourseBiasDir.Text = path
                                Viewer.Press(f, "OK")
                            End Sub)
                        My.Forms.frmMdi.mnuConfig.PerformClick()
                    End Sub
                ' The item is looked up again each time, since the menu may change after the
                ' configuration changes.
                Dim menu As Func(Of ToolStripItem) = Function() My.Forms.frmMdi.MenuStrip1.Items.Cast(Of ToolStripItem)().FirstOrDefault(Function(item) item.Text = "枠別脚質別複勝率")
                Try
                    setPath(exe)
                    menu().PerformClick()
                    ' Polls at most 200 times 50 ms, about ten seconds, because the program runs
                    ' in its own process.
                    For i As Integer = 1 To 200
                        If IO.File.Exists(log) Then Exit For
                        Threading.Thread.Sleep(50)
                    Next
                    Assert.True(IO.File.Exists(log))
                    ' An empty path must remove the menu item.
                    setPath("")
                    Assert.Null(menu())
                Finally
                    ' Resetting in Finally restores the default settings even when an assertion
                    ' fails.
                    My.Settings.Reset()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub YosoDRefusesBadSqlAWrongPasswordAndAPassedRaceAndTakesAnyPassword()
        Viewer.Run(
            Sub()
                Dim server As String = frmMdi.ConfigByHttp("KeibaYosoDServer")
                ' SQL naming a missing table must come back as ApplicationException.
                Assert.Throws(Of ApplicationException)(Function() KGeneral.KeibaYosoDExecuteQuery("SELECT * FROM no_such_table", server))
                ' Three accounts: a wrong password, the right password with another date, and a
                ' password holding &, = and +. Only the third must get the completion box.
                For Each attempt As String() In {New String() {"sample", "wrong", "20261227"}, New String() {"sample", "sample-pass", "20261213"}, New String() {"amp", "a&b=c+d", "20261227"}}
                    Dim account As New AppCommon With {.YosoDLoginId = attempt(0), .YosoDPass = attempt(1), .YosoDOpenId = "1001"}
                    Using frm As New frmYosoD
                        frm.AppCommonObject = account
                        frm.RaceDate = Date.ParseExact(attempt(2), "yyyyMMdd", Nothing)
                        frm.Place = "06"
                        frm.No = "11"
                        Assert.True(frm.Init())
                        frm.Show()
                        frm.dgvDen.Rows(0).Cells("印").Value = "○"
                        Dim answered As String = ""
                        Viewer.OnNextDialog("MessageBoxForm",
                            Sub(box)
                                answered = box.Text
                                ' The completion box is answered No; any other box is answered OK.
                                Viewer.Press(box, If(answered = "登録完了", "No", "OK"))
                            End Sub)
                        Viewer.Press(frm, "競馬予想Ｄへ予想登録")
                        Assert.Equal(attempt(0) = "amp", answered = "登録完了")
                        If attempt(0) <> "amp" Then
                            ' A refused prediction is still unsaved: closing asks first.
                            Dim asked As Boolean = False
                            Viewer.OnNextDialog("MessageBoxForm",
                                Sub(box)
                                    asked = True
                                    Viewer.Press(box, "Yes")
                                End Sub)
                            frm.Close()
                            Assert.True(asked)
                        End If
                    End Using
                    ' The server must hold one row with that date and mark for the accepted
                    ' attempt and none for the refused ones.
                    Assert.Equal(If(attempt(0) = "amp", 1, 0), KGeneral.KeibaYosoDExecuteQuery("SELECT * FROM bm_yoso2 WHERE date = '" & attempt(2) & "' AND mark = '○'", server).Rows.Count)
                Next
            End Sub)
    End Sub

End Class

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmMdi through Viewer. Each test that changes settings or the database puts them back in
''' Finally, and the tests run one at a time because they share the form and the settings.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartLoadsConfigurationAndListsRacesNewestFirst()
        Viewer.Run(
            Sub()
                ' The key comes from a key=value line of the configuration read at start.
                Assert.Equal("127.0.0.1:8765", frmMdi.ConfigByHttp("KeibaYosoDServer"))
                Assert.Equal(New String() {"26/12/27 中山 11R サンプル記念", "26/12/13 中山 11R テストステークス"}, My.Forms.frmMdi.lstRace.Items.Cast(Of String)().ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub StartBringsTheDatabaseToTheRequiredVersionOrRefusesIt()
        Viewer.Run(
            Sub()
                ' Set before any AppCommon is made here, so these tests work on their own file.
                ' The default is restored in Finally.
                My.Settings("DBName") = "schema-test.db"
                Try
                    Dim db As New AppCommon
                    ' With the file missing, Load creates the schema and runs the upgrade chain up
                    ' to RequiredDbVer. The new database holds no races.
                    IO.File.Delete(db.DBFileName)
                    Using frm As New frmMdi
                        frm.Show()
                        Assert.Equal(AppCommon.RequiredDbVer, db.DBSchemaVer)
                        Assert.Equal(0, frm.lstRace.Items.Count)
                    End Using

                    IO.File.Delete(db.DBFileName)
                    ' CreateSchema alone leaves version 1.0, so the next start must upgrade it in
                    ' one pass.
                    Assert.True(db.CreateSchema())
                    Assert.Equal("1.0", db.DBSchemaVer)
                    Using frm As New frmMdi
                        frm.Show()
                        Assert.Equal(AppCommon.RequiredDbVer, db.DBSchemaVer)
                    End Using

                    ' An unknown version must make Load refuse the database.
                    db.DAO.ExecuteNonQuerys(New ArrayList From {"UPDATE config SET value = '9.9' WHERE key = 'version'"})
                    Using frm As New frmMdi
                        ' Registered before Show because the message box blocks Load until it is
                        ' answered.
                        Viewer.OnNextDialog("MessageBoxForm", Sub(box) Viewer.Press(box, "OK"))
                        frm.Show()
                        Application.DoEvents()
                        ' After Close the form may be disposed or only hidden, so either counts.
                        Assert.True(frm.IsDisposed OrElse Not frm.Visible)
                    End Using
                Finally
                    My.Settings("DBName") = My.Settings.Properties("DBName").DefaultValue.ToString
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ARaceOpensOnceAsAnIndexTableAndTheWindowMenuBringsItForward()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                ' A second open of the same race returns the table already shown.
                Assert.Same(card, Viewer.OpenRace(0))
                Assert.Equal(New ChildFormsMenuItem(card).Text, card.Text)
                Assert.Contains("中山11Rサンプル記念", card.Text)
                Dim result As frmShow = Viewer.OpenRace(1)
                Assert.Equal(2, My.Forms.frmMdi.MdiChildren.Length)

                My.Forms.frmMdi.mnuWindow.ShowDropDown()
                Dim items As ToolStripItem() = My.Forms.frmMdi.mnuWindow.DropDownItems.Cast(Of ToolStripItem)().ToArray()
                ' One item for each of the two open tables.
                Assert.Equal(2, items.Length)
                items.First(Function(item) item.Text = card.Text).PerformClick()
                Application.DoEvents()
                Assert.Same(card, My.Forms.frmMdi.ActiveMdiChild)
                card.Close()
                result.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TheOptionsDialogShowsTheSettingsAndItsChangesRedrawTheTable()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Try
                    ' Registered before the click because ShowDialog blocks until OK is pressed.
                    Viewer.OnNextDialog("frmConfig",
                        Sub(f)
                            Dim dlg As frmConfig = CType(f, frmConfig)
                            Assert.True(dlg.rdoSeisekiRight.Checked)
                            Assert.Equal(Viewer.Hex(AppCommon.DefForeH1), dlg.ForeH1)
                            Assert.True(dlg.IsShadow)
                            dlg.rdoSeisekiLeft.Checked = True
                            dlg.BackT = Color.Blue
                            dlg.chkShadow.Checked = False
                            Viewer.Press(dlg, "OK")
                        End Sub)
                    My.Forms.frmMdi.mnuConfig.PerformClick()

                    Assert.False(My.Settings.SeisekiRight)
                    Assert.Equal("0000FF", My.Settings.BackT)
                    ' A fresh settings instance reads what Save stored.
                    Dim saved As New My.MySettings
                    Assert.False(saved.SeisekiRight)
                    Assert.Equal("0000FF", saved.BackT)
                    ' With SeisekiRight off, PastColumn(0) = 5, so the newest race moves to column
                    ' 5, with the new turf background.
                    Assert.Equal("前走", card.grid.Column(5).HeaderText)
                    Assert.StartsWith("26/12/13", card.grid(0, 5).ToString)
                    Assert.Equal(Color.Blue.ToArgb, Viewer.CellOf(card.grid, 0, 5).BackColor.ToArgb)
                    Assert.False(card.grid.IsShadow)
                Finally
                    ' Reset puts the settings back to their defaults for the tests that follow.
                    My.Settings.Reset()
                    card.Close()
                End Try
            End Sub)
    End Sub

End Class

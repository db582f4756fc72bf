''' <summary>
''' Opens the first listed race and checks the index table that frmShow builds from it. It checks
''' the six runner rows, the cell text of the fixed columns and of the past-race columns, and the
''' past-race headers in SeisekiRight order. It also checks the background colour for turf, dirt and
''' 狙い馬 races, the text colour for each index rank, and the grid flags taken from the current
''' settings.
''' </summary>
Public Class IndexTableTests

    <Fact>
    Public Sub EachRunnerShowsItsLastFiveRacesWithTheSettingsColours()
        Viewer.Run(
            Sub()
                Dim card As frmShow = Viewer.OpenRace(0)
                Try
                    Dim grid As SpreadControl.SpreadControl = card.grid
                    Assert.Equal(6, grid.Rows)
                    Assert.Equal(New String() {"", "01", "サンプルキング", "横山武史", "68.5"}, Enumerable.Range(0, 5).Select(Function(c) grid(0, c).ToString).ToArray())
                    ' SeisekiRight is on by default, so PastColumn(k) = 9 - k and 前走 (k = 0) sits
                    ' in column 9.
                    Assert.Equal(New String() {"5走前", "4走前", "3走前", "2走前", "前走"}, Enumerable.Range(5, 5).Select(Function(c) grid.Column(c).HeaderText).ToArray())
                    ' 前走 at the right; five of the six races before the card, newest first.
                    Assert.Equal("26/12/13 中" & vbCrLf & "芝1600" & vbCrLf & "2着 69", grid(0, 9))
                    ' Column 5 is k = 4, the oldest of the five races shown.
                    Assert.StartsWith("26/09/13 名", grid(0, 5).ToString)
                    ' Column 7 is k = 2; an empty cell means this runner has at most two past
                    ' races.
                    Assert.Equal("", grid(2, 7))
                    Assert.Equal(#12/13/2026#, card.SeisekiAt(0, 9).Value.date)
                    ' SeisekiAt gives Nothing for the same cell, because no k below numSeiseki
                    ' maps to column 7.
                    Assert.Null(card.SeisekiAt(2, 7))
                    Assert.Equal("2022100001", card.RunnerAt(0).umaCode)

                    Assert.Equal(Viewer.Hex(My.Settings.BackT), Viewer.CellOf(grid, 0, 9).BackColor)
                    Assert.Equal(Viewer.Hex(My.Settings.BackD), Viewer.CellOf(grid, 0, 8).BackColor)
                    ' テストブレイブ was marked 狙い馬 in its race of 26/11/29.
                    Assert.Equal(Viewer.Hex(My.Settings.BackI), Viewer.CellOf(grid, 1, 8).BackColor)
                    ' Index ranks: 02 first, 04 and 01 next, the rest normal.
                    Assert.Equal(Viewer.Hex(My.Settings.ForeH1), Viewer.CellOf(grid, 1, 2).ForeColor)
                    Assert.Equal(Viewer.Hex(My.Settings.ForeH2), Viewer.CellOf(grid, 3, 9).ForeColor)
                    ' The rank colour is set on every column of the row, the mark column 0
                    ' included.
                    Assert.Equal(Viewer.Hex(My.Settings.ForeH2), Viewer.CellOf(grid, 0, 0).ForeColor)
                    Assert.Equal(Viewer.Hex(My.Settings.ForeN), Viewer.CellOf(grid, 4, 2).ForeColor)
                    Assert.True(grid.IsShadow And grid.IsBorder And Not grid.IsAntiAlias)
                Finally
                    card.Close()
                End Try
            End Sub)
    End Sub

End Class

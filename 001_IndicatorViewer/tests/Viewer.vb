''' <summary>
''' Runs the tests on one thread, the viewer's, as the viewer runs, and starts the viewer once on
''' it: a new database seeded with the sample data, the settings at their defaults and
''' My.Forms.frmMdi shown, its configuration fetched from the stand-in server of stubs/.
''' </summary>
Friend Module Viewer

    Friend ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private _thread As Threading.Thread
    Private _stopping As Boolean

    ''' <summary>
    ''' Runs the body on the viewer's thread (My.Forms is that thread's) and throws what it throws.
    ''' </summary>
    Friend Sub Run(ByVal body As Action)
        SyncLock Work
            If _thread Is Nothing Then
                _thread = New Threading.Thread(
                    Sub()
                        Start()
                        Do
                            Dim item As Action = Nothing
                            If Work.TryTake(item, 20) Then item() Else Application.DoEvents()
                        Loop Until _stopping
                    End Sub)
                _thread.SetApartmentState(Threading.ApartmentState.STA)
                _thread.IsBackground = True
                _thread.Start()
                ' The runner unloads this domain at its end: the thread stops first, so that the
                ' unload's abort cannot land in the viewer's drawing and hang the run.
                AddHandler AppDomain.CurrentDomain.DomainUnload,
                    Sub()
                        _stopping = True
                        _thread.Join(5000)
                    End Sub
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Dim done As New Threading.ManualResetEvent(False)
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        done.WaitOne()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Start()
        My.Settings.Reset()
        Dim db As String = New AppCommon().DBFileName
        IO.File.Delete(db)
        Process.Start(New ProcessStartInfo("python3", """" & IO.Path.Combine(Root, "stubs", "seed_viewer.py") & """ """ & db & """") With {.UseShellExecute = False}).WaitForExit()
        My.Forms.frmMdi.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs answer on the next form of that type name to open (a dialog or a message box), from a
    ''' timer, while the code under test waits for it.
    ''' </summary>
    Friend Sub OnNextDialog(ByVal typeName As String, ByVal answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.GetType().Name = typeName AndAlso f.Visible Then
                        timer.Stop()
                        answer(f)
                        Return
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Clicks the button of a form that shows that text, as a user would.
    ''' </summary>
    Friend Sub Press(ByVal parent As Control, ByVal text As String)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
            Press(c, text)
        Next
    End Sub

    ''' <summary>
    ''' Raises a control's event as the user's action would, through its protected On method.
    ''' </summary>
    Friend Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the race at that index of the main window's list as a double-click does, and returns
    ''' its index table.
    ''' </summary>
    Friend Function OpenRace(ByVal index As Integer) As frmShow
        My.Forms.frmMdi.lstRace.SelectedIndex = index
        Raise(My.Forms.frmMdi.lstRace, "OnDoubleClick", EventArgs.Empty)
        Return CType(My.Forms.frmMdi.ActiveMdiChild, frmShow)
    End Function

    ''' <summary>
    ''' The cell of the grid as it is drawn: its text, colours and font.
    ''' </summary>
    Friend Function CellOf(ByVal grid As SpreadControl.SpreadControl, ByVal row As Integer, ByVal column As Integer) As SpreadControl.SpreadCell
        Dim cells(,) As SpreadControl.SpreadCell = CType(GetType(SpreadControl.SpreadControl).GetField("_cell", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(grid), SpreadControl.SpreadCell(,))
        Return cells(row, column)
    End Function

    Friend Function Hex(ByVal setting As String) As Color
        Return ColorTranslator.FromHtml("#" & setting)
    End Function

    ''' <summary>
    ''' Right-clicks a cell of the index table and clicks the menu item at that path of texts.
    ''' </summary>
    Friend Sub Choose(ByVal card As frmShow, ByVal row As Integer, ByVal column As Integer, ByVal ParamArray path() As String)
        Dim x As Integer = Enumerable.Range(0, column).Sum(Function(c) card.grid.Column(c).PreferredColumnWidth) + 5
        Dim y As Integer = card.grid.ColumnHeaderHeight + Enumerable.Range(0, row).Sum(Function(r) card.grid.Row(r).PreferredRowHeight) + 5
        Raise(card.grid, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, x, y, 0))
        Dim items As ToolStripItemCollection = card.menuGrid.Items
        For i As Integer = 0 To path.Length - 2
            items = CType(items.Cast(Of ToolStripItem)().First(Function(item) item.Text = path(i)), ToolStripMenuItem).DropDownItems
        Next
        card.menuGrid.Close()
        items.Cast(Of ToolStripItem)().First(Function(item) item.Text.StartsWith(path(path.Length - 1))).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The URLs that the stand-in browser was given since the log was last cleared.
    ''' </summary>
    Friend Function BrowsedUrls(ByVal count As Integer) As String()
        Dim log As String = Environment.GetEnvironmentVariable("BROWSER_LOG")
        For i As Integer = 1 To 100
            If IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Length >= count Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Dim urls() As String = If(IO.File.Exists(log), IO.File.ReadAllLines(log), New String() {})
        IO.File.Delete(log)
        Return urls
    End Function

End Module

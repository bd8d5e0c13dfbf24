''' <summary>One test a job of the program, through Form1's controls as the program joins them.</summary>
Public Class JobTests

    <Fact>
    Sub StartLoadsTheDataFiles()
        ' Settings start with refresh value 15, active mode and the ranges line. macs.txt holds
        ' one host seen just now, and groups.txt holds one group "Lab". The test expects each of
        ' these in its control, the refresh-timer box following the active flag.
        Dim form = Start(True, "10.231.0-1-20", Hosts(TimeSpan.Zero, 5), Group("Lab", 5))
        Try
            Assert.Equal("15", form.TextBox1.Text)
            Assert.Equal("10.231.0-1-20", form.TextBox2.Lines(0))
            Assert.True(form.CheckBoxRefreshTimer.Checked)
            Assert.False(form.CheckBoxBackground.Checked)
            Assert.Equal({"10.231.0.5"}, Cells(form.DataGridView2, 0))
            Assert.Equal("Lab", form.ComboBoxGroupWOL.Items(0).ToString)
            Assert.Equal(4, form.WorkingTab.TabPages.Count)
            Assert.True(form.NotifyIcon1.Visible)
        Finally
            Finish(form)
        End Try
        ' A third settings line of 99 instead of 0 must not disturb the reading of the ranges from
        ' the fourth line.
        File.WriteAllText("settings.txt", "15" & vbCrLf & "True" & vbCrLf & "99" & vbCrLf & "10.231.0-1-20" & vbCrLf)
        form = Reopen()
        Try
            Assert.Equal("10.231.0-1-20", form.TextBox2.Lines(0))
        Finally
            Finish(form)
        End Try
        ' Without settings.txt the program still opens but shows a box, which Answering accepts.
        ' The later asserts expect macs and groups to load all the same.
        File.Delete("settings.txt")
        Assert.NotNull(Answering(Sub() form = Reopen()))
        Try
            Assert.Equal({"10.231.0.5"}, Cells(form.DataGridView2, 0))
            Assert.Equal("Lab", form.ComboBoxGroupWOL.Items(0).ToString)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub ArpNowListsThePeer()
        ' The range runs hosts 1 to 2 of 10.231.0, so the scan reaches the peer at .2. The peer
        ' must answer with its MAC and the name "wolpeer".
        Dim form = Start(ranges:="10.231.0-1-2")
        Try
            form.WorkingTab.SelectedTab = form.TabPageRun
            form.ButtonArpNow.PerformClick()
            Dim row = Cells(form.DataGridView2, 0).IndexOf(PeerIP)
            Assert.Equal(PeerMAC, Cells(form.DataGridView2, 1)(row))
            Assert.Equal("wolpeer", Cells(form.DataGridView2, 2)(row))
            ' The scan also saves at once: macs.txt must begin with the peer's line, ahead of the
            ' stamp that closes it.
            Assert.StartsWith(PeerIP & "#" & PeerMAC & "#wolpeer#", File.ReadAllText("macs.txt"))
            ' "10.231.0" has no dash-separated start and end, so the next ARP Now must fail into
            ' the error box. The button text must return to "ARP Now" afterwards.
            form.TextBox2.Text = "10.231.0"
            Assert.Equal("ERROR While doing ArpNOW", Answering(Sub() form.ButtonArpNow.PerformClick()))
            Assert.Equal("ARP Now", form.ButtonArpNow.Text)
            WaitFor(Function() False, 3.5)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub BackgroundCheckListsAPeerThatSends()
        ' Passing False turns active mode off. The half-second pump gives the form time after
        ' showing before the probe datagram to the peer's port 9 is sent.
        Dim form = Start(False)
        Try
            WaitFor(Function() False, 0.5)
            Using probe As New Net.Sockets.UdpClient()
                probe.Send({1}, 1, PeerIP, 9)
            End Using
            WaitFor(Function() Cells(form.DataGridView1, 0).Contains(PeerIP))
            ' Only the peer may show up in the background grid, with its MAC in the second column.
            Assert.Equal({PeerIP}, Cells(form.DataGridView1, 0))
            Assert.Equal({PeerMAC}, Cells(form.DataGridView1, 1))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub MergeReplacesKnownAddressesAndAddsNewOnes()
        ' The saved hosts .5 and .6 were seen an hour ago. The background grid brings .5 with a
        ' new MAC and name, and a host .8 not known yet.
        Dim form = Start(macs:=Hosts(TimeSpan.FromHours(1), 5, 6))
        Try
            form.DataGridView1.Rows.Add("10.231.0.5", "02:00:0A:E7:00:55", "new5", Stamp(TimeSpan.Zero))
            form.DataGridView1.Rows.Add("10.231.0.8", MacOf(8), "host8", Stamp(TimeSpan.Zero))
            form.WorkingTab.SelectedTab = form.TabPageRun
            form.ButtonMegeAll.PerformClick()
            ' After merging, .5 keeps its place but takes the new MAC. .6 stays and .8 is added,
            ' and the background grid is emptied.
            Assert.Equal({"10.231.0.5", "10.231.0.6", "10.231.0.8"}, Cells(form.DataGridView2, 0))
            Assert.Equal({"02:00:0A:E7:00:55", MacOf(6), MacOf(8)}, Cells(form.DataGridView2, 1))
            Assert.Empty(Cells(form.DataGridView1, 0))
            Assert.Equal({"10.231.0.5#02:00:0A:E7:00:55#new5#", "10.231.0.6#" & MacOf(6) & "#host6#", "10.231.0.8#" & MacOf(8) & "#host8#"},
                         File.ReadAllLines("macs.txt").Select(Function(line) line.Substring(0, line.LastIndexOf("#") + 1)))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub SaveWritesEveryRowButTheBlankOnes()
        Dim form = Start()
        Try
            form.WorkingTab.SelectedTab = form.TabPageRun
            ' Merging two empty grids leaves one row whose address is a single space.
            form.ButtonMegeAll.PerformClick()
            Assert.Equal({" "}, Cells(form.DataGridView2, 0))
            Dim seen = Stamp(TimeSpan.Zero)
            form.DataGridView2.Rows.Add("10.231.0.9", MacOf(9), "host9", seen)
            form.WorkingTab.SelectedTab = form.TabPage1
            form.ButtonSave.PerformClick()
            ' Saving must skip that blank row and write only the added host, stamp included.
            Assert.Equal({"10.231.0.9#" & MacOf(9) & "#host9#" & seen}, File.ReadAllLines("macs.txt"))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub SearchShowsOnlyMatchingRows()
        Dim form = Start(macs:=Hosts(TimeSpan.Zero, 5, 6, 7))
        Try
            ' Only rows whose text matches the search stay visible, and an empty search shows all
            ' rows again.
            form.TextBoxSearch.Text = "host6"
            Assert.Equal({False, True, False}, Visibility(form))
            form.TextBoxSearch.Text = ""
            Assert.Equal({True, True, True}, Visibility(form))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub SendWolAndDoubleClickWakeTheRow()
        ' Rows keep file order, so row 1 is host 2, whose MAC equals PeerMAC.
        Dim form = Start(macs:=Hosts(TimeSpan.Zero, 7, 2))
        Try
            SelectRows(form.DataGridView2, 1)
            ' The menu item wakes the selected row: exactly one magic packet for the peer's MAC.
            Dim menu = Caught(Sub() form.SendWOLToolStripMenuItem.PerformClick())
            Assert.Single(menu)
            Assert.True(Starts(menu(0), PeerMAC))
            form.DataGridView2.CurrentCell = form.DataGridView2.Rows(0).Cells(0)
            ' A double-click on cell (0, 0) wakes the current row instead, which is host 7.
            Dim twice = Caught(Sub() Raise(form.DataGridView2, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0)))
            Assert.Single(twice)
            Assert.True(Starts(twice(0), MacOf(7)))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub DeleteRowRemovesTheSelectedRows()
        Dim form = Start(macs:=Hosts(TimeSpan.Zero, 5, 6, 7))
        Try
            ' Rows 0 and 2 are selected together, so deleting must remove both and leave only .6.
            SelectRows(form.DataGridView2, 0, 2)
            form.DeleteRowToolStripMenuItem.PerformClick()
            Assert.Equal({"10.231.0.6"}, Cells(form.DataGridView2, 0))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub FormGroupSavesTheSelectedMacs()
        Dim form = Start(macs:=Hosts(TimeSpan.Zero, 5, 6, 7))
        Try
            SelectRows(form.DataGridView2, 0, 2)
            ' Forming a group asks for a name in a box titled "Group Name". Answering types "Lab"
            ' and accepts, and the combo box must then show the new group.
            Assert.Equal("Group Name", Answering(Sub() form.FormGroupToolStripMenuItem.PerformClick(), "Lab"))
            Assert.Equal("Lab", form.ComboBoxGroupWOL.Text)
        Finally
            Finish(form)
        End Try
        form = Reopen()
        Try
            ' The reopened form reads the group back from groups.txt. Its MACs are sorted before
            ' comparing, since the test does not fix their stored order.
            Dim lab As Form1.group = form.ComboBoxGroupWOL.Items(0)
            Assert.Equal("Lab", lab.name)
            Assert.Equal({MacOf(5), MacOf(7)}, lab.ListOfMACs.Cast(Of String).OrderBy(Function(mac) mac))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub WolToGroupWakesEachMacOfTheGroup()
        ' The one group holds the MACs of hosts 5 and 2, in that order.
        Dim form = Start(groups:=Group("Lab", 5, 2))
        Try
            form.ComboBoxGroupWOL.SelectedIndex = 0
            Dim packets = Caught(Sub() form.ButtonWolToGroup.PerformClick())
            ' One packet per MAC is expected, arriving in the group's order.
            Assert.Equal(2, packets.Count)
            Assert.True(Starts(packets(0), MacOf(5)))
            Assert.True(Starts(packets(1), PeerMAC))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub ShowSelectedShowsOnlyTheGroup()
        Dim form = Start(macs:=Hosts(TimeSpan.Zero, 5, 6, 7), groups:=Group("Lab", 5, 7))
        Try
            form.ComboBoxGroupWOL.SelectedIndex = 0
            ' Checking the box hides rows outside the selected group (.6 here) and disables the
            ' search box. Unchecking shows every row and enables search again.
            form.CheckBoxShowSelected.Checked = True
            Assert.Equal({True, False, True}, Visibility(form))
            Assert.False(form.TextBoxSearch.Enabled)
            form.CheckBoxShowSelected.Checked = False
            Assert.Equal({True, True, True}, Visibility(form))
            Assert.True(form.TextBoxSearch.Enabled)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub DeleteSelectedGroupRewritesTheGroupsFile()
        ' groups.txt holds the number of groups, then for each a name, its MAC count and its MACs;
        ' here that is Lab with .5 and Office with .6.
        Dim form = Start(groups:="2" & vbCrLf & "Lab" & vbCrLf & "1" & vbCrLf & MacOf(5) & vbCrLf & "Office" & vbCrLf & "1" & vbCrLf & MacOf(6))
        Try
            form.ComboBoxGroupWOL.SelectedIndex = 0
            form.DeleteSelectedGroupToolStripMenuItem.PerformClick()
            Assert.Equal({"Office"}, form.ComboBoxGroupWOL.Items.Cast(Of Object).Select(Function(item) item.ToString))
            ' After deleting Lab, the file must read exactly as one group, Office with host 6.
            Assert.Equal(Group("Office", 6).Split({vbCrLf}, StringSplitOptions.None), File.ReadAllLines("groups.txt"))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub SaveConfigWritesValidRangesOnly()
        Dim form = Start()
        Try
            form.WorkingTab.SelectedTab = form.TabPageOptions
            form.TextBox1.Text = "20"
            ' The trailing line break yields no empty range line in the file. The second line
            ' keeps the active flag and the third stays 0.
            form.TextBox2.Text = "10.231.0-1-20" & vbCrLf & "10.231.1-5-9" & vbCrLf
            form.Button1.PerformClick()
            Assert.Equal({"20", "True", "0", "10.231.0-1-20", "10.231.1-5-9"}, File.ReadAllLines("settings.txt"))
            ' Each bad input must show a box and write no settings file. The inputs are a last
            ' host of 256, a start above its end, a network of two parts, and a good line followed
            ' by a bad one.
            For Each bad In {"10.231.0-1-256" & vbCrLf, "10.231.0-9-3" & vbCrLf, "10.231-1-3" & vbCrLf, "10.231.0-1-20" & vbCrLf & "10.231.0-9-3"}
                File.Delete("settings.txt")
                form.TextBox2.Text = bad
                Assert.NotNull(Answering(Sub() form.Button1.PerformClick()))
                Assert.False(File.Exists("settings.txt"), bad)
            Next
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub TimerMergesInBackgroundModeAndScansInActiveMode()
        Dim form = Start(False)
        Try
            WaitFor(Function() False, 0.5)
            form.DataGridView1.Rows.Add("10.231.0.9", MacOf(9), "host9", Stamp(TimeSpan.Zero))
            ' Shortening the interval to 100 ms makes the timer tick during the wait. In
            ' background mode a tick must move the background grid's row into the main grid.
            form.TimerRefresh.Interval = 100
            WaitFor(Function() Cells(form.DataGridView2, 0).Contains("10.231.0.9"))
            Assert.Empty(Cells(form.DataGridView1, 0))
        Finally
            Finish(form)
        End Try
        ' In active mode a tick scans hosts 2 to 3, which finds the peer. The timer is stopped
        ' before the range is broken, so only the raised tick meets it.
        form = Start(True, "10.231.0-2-3")
        Try
            form.TimerRefresh.Interval = 100
            WaitFor(Function() Cells(form.DataGridView2, 0).Contains(PeerIP))
            form.TimerRefresh.Stop()
            Assert.Contains(PeerIP, Cells(form.DataGridView2, 0))
            form.TextBox2.Text = "10.231.0"
            Assert.Equal("ERROR While doing ArpNOW", Answering(Sub() Raise(form.TimerRefresh, "OnTick", EventArgs.Empty)))
            WaitFor(Function() False, 3.5)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub LicenseTabShowsTheGpl()
        Dim form = Start()
        Try
            Assert.Contains("GNU GENERAL PUBLIC LICENSE", form.RichTextBox1.Text)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub ClosingHidesAndTheMenusEndTheProgram()
        Dim form = Start()
        ' Pointing at a button puts that button's Tag into the status bar.
        Raise(form.ButtonSave, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal(form.ButtonSave.Tag, form.ToolStripStatusLabel1.Text)
        ' Closing only hides the form, and a double-click on the tray icon shows it again.
        form.Close()
        Assert.False(form.Visible)
        Assert.False(form.IsDisposed)
        Raise(form.NotifyIcon1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.True(form.Visible)
        ' A closing raised for a Windows shutdown must not be cancelled.
        Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        Raise(form, "OnFormClosing", shutdown)
        Assert.False(shutdown.Cancel)
        ' Both the File menu's Close and the Exit item must end the form for good, leaving it
        ' disposed.
        form.FileMenuClose.PerformClick()
        Assert.True(form.IsDisposed)
        form = Reopen()
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    ''' <summary>
    ''' Only real rows count here, because the grid's new-row placeholder is skipped.
    ''' </summary>
    Private Function Visibility(ByVal form As Form1) As Boolean()
        Return form.DataGridView2.Rows.Cast(Of DataGridViewRow).Where(Function(row) Not row.IsNewRow).Select(Function(row) row.Visible).ToArray()
    End Function

    ''' <summary>
    ''' Builds a groups.txt with one group. Group("Lab", 5) gives the lines "1", "Lab", "1" and
    ''' "02:00:0A:E7:00:05".
    ''' </summary>
    Private Function Group(ByVal name As String, ByVal ParamArray hosts() As Integer) As String
        Return "1" & vbCrLf & name & vbCrLf & hosts.Length & vbCrLf & String.Join(vbCrLf, hosts.Select(Function(n) MacOf(n)))
    End Function
End Class

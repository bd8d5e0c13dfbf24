''' <summary>One test a job of the program, through Form1's controls as the program joins them.</summary>
Public Class JobTests

    <Fact>
    Sub StartLoadsTheDataFiles()
        Dim form = Start(True, "10.231.0-1-20", PeerIP & "#" & PeerMAC & "#wolpeer#" & Stamp(TimeSpan.Zero),
                         "1" & vbCrLf & "Lab" & vbCrLf & "1" & vbCrLf & PeerMAC)
        Try
            Assert.Equal("15", form.TextBox1.Text)
            Assert.Equal("10.231.0-1-20", form.TextBox2.Lines(0))
            Assert.True(form.CheckBoxRefreshTimer.Checked)
            Assert.False(form.CheckBoxBackground.Checked)
            Assert.Equal({PeerIP}, Cells(form.DataGridView2, 0))
            Assert.Equal("Lab", form.ComboBoxGroupWOL.Items(0).ToString)
            Assert.Equal(4, form.WorkingTab.TabPages.Count)
            Assert.True(form.NotifyIcon1.Visible)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub ArpNowListsThePeer()
        Dim form = Start()
        Try
            form.WorkingTab.SelectedTab = form.TabPageRun
            form.ButtonArpNow.PerformClick()
            Dim row = Cells(form.DataGridView2, 0).IndexOf(PeerIP)
            Assert.Equal(PeerMAC, Cells(form.DataGridView2, 1)(row))
            Assert.Equal("wolpeer", Cells(form.DataGridView2, 2)(row))
            Assert.StartsWith(PeerIP & "#" & PeerMAC & "#wolpeer#", File.ReadAllText("macs.txt"))
            WaitFor(Function() False, 3.5)
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub BackgroundCheckListsAPeerThatSends()
        Dim form = Start(False)
        Try
            WaitFor(Function() False, 0.5)
            Using probe As New Net.Sockets.UdpClient()
                probe.Send({1}, 1, PeerIP, 9)
            End Using
            WaitFor(Function() Cells(form.DataGridView1, 0).Contains(PeerIP))
            Assert.Equal({PeerIP}, Cells(form.DataGridView1, 0))
            Assert.Equal({PeerMAC}, Cells(form.DataGridView1, 1))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub SendWolAndDoubleClickWakeTheRow()
        Dim form = Start(macs:="10.231.0.7#02:00:0A:E7:00:07#seven#" & Stamp(TimeSpan.Zero) & vbCrLf &
                              PeerIP & "#" & PeerMAC & "#wolpeer#" & Stamp(TimeSpan.Zero))
        Try
            SelectRows(form.DataGridView2, 1)
            Dim menu = Caught(Sub() form.SendWOLToolStripMenuItem.PerformClick())
            Assert.Single(menu)
            Assert.True(Starts(menu(0), PeerMAC))
            form.DataGridView2.CurrentCell = form.DataGridView2.Rows(0).Cells(0)
            Dim twice = Caught(Sub() Raise(form.DataGridView2, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0)))
            Assert.Single(twice)
            Assert.True(Starts(twice(0), "02:00:0A:E7:00:07"))
        Finally
            Finish(form)
        End Try
    End Sub
End Class

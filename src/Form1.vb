' Scans IPv4 address ranges with ARP requests, keeps a list of the devices that answered, and
' sends Wake-on-LAN packets to single devices or to saved groups of them. A scan in ArpNow hands
' each address to DoArp, which starts a thread per address; ArpIP asks Windows for the MAC, and
' the NewMAC event reaches arpdohander, which moves onto the UI thread and adds a row to
' DataGridView1. MergeAll then folds those rows into DataGridView2, colors each row by the age of
' its last-seen time, and rewrites macs.txt. TimerRefresh drives either periodic scans or, in
' background mode, merges of the addresses that pIPCatcher reports through newip. Settings, the
' device list and the groups are kept in settings.txt, macs.txt and groups.txt in the working
' directory, and each file is read back in the order it is written.
Imports Microsoft.Win32
Imports System.IO
Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports System.Net
Imports Microsoft.VisualBasic.DateAndTime
Public Class Form1
    ''' <summary>
    ''' Age span for GridColor in DateTime ticks of 100 ns: 9000000000 ticks is 900 seconds, so rows
    ''' fade from green to white over 15 minutes and from white to red over the next 15.
    ''' </summary>
    Private pTIMEFRAME As Long = 9000000000
    ''' <summary>
    ''' Declared WithEvents so that arpdohander stays attached to whichever DoArp instance the field
    ''' holds.
    ''' </summary>
    Private WithEvents pARPObjDo As DoArp
    ''' <summary>
    ''' True while ArpNow's loop runs; a second call to ArpNow sets it back to False, and the loop
    ''' stops at its next check.
    ''' </summary>
    Private Arping = False
    Private pWOL As New WakeOnLan
    ''' <summary>
    ''' Set only by the two menu exit items so that Form1_FormClosing lets the form close instead of
    ''' hiding it.
    ''' </summary>
    Private CloseFromMenu As Boolean = False
    Private WithEvents pIPCatcher As New IPCatcher

    ''' <summary>
    ''' Matches arpdohander's signature so that a call from a worker thread can be replayed on the
    ''' UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub DoArpDelegate(ByVal MAC As String, ByVal IP As String)

    ''' <summary>
    ''' Raised on the DoArp worker thread, so the first call re-invokes itself on the UI thread and
    ''' only the second call touches the grid. The all-zero MAC is what ArpIP.arp returns when the
    ''' request leaves its buffer untouched, so those addresses get no row; the text "ERROR" is not
    ''' filtered out here.
    ''' </summary>
    Private Sub arpdohander(ByVal MAC As String, ByVal ip As String) Handles pARPObjDo.NewMAC
        If Me.InvokeRequired Then
            Dim d As New DoArpDelegate(AddressOf arpdohander)
            Me.Invoke(d, MAC, ip)
        Else
            If MAC <> "00:00:00:00:00:00" Then
                Try
                    ' Reverse DNS lookup; the host name is held in the form's Name property and
                    ' falls back to the IP text when the lookup throws.
                    Me.Name = System.Net.Dns.GetHostEntry(ip).HostName
                Catch ex As Exception
                    Me.Name = ip
                End Try
                Try
                    ' The timestamp format is fixed because GridColor reads the year, month, day,
                    ' hour, minute and second from fixed character positions of this text.
                    DataGridView1.Rows.Add(ip, MAC, Me.Name, Now.ToString("yyyy-MM-dd HH:mm:ss"))
                Catch ex As Exception

                End Try

            End If
        End If
    End Sub

    Private Sub ButtonArpNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArpNow.Click
        Try
            ArpNow()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERROR While doing ArpNOW")
        End Try
    End Sub
    Private Sub ArpNow()
        If Arping = False Then
            DataGridView1.Rows.Clear()
            Arping = True
            ButtonArpNow.Text = "STOP"
            Dim IP As String = "0.0.0.0"
            ' A fresh DoArp for each scan; the constructor argument does not affect which address
            ' arp probes.
            pARPObjDo = New DoArp("0.0.0.0")
            Try
                For CIP = 0 To TextBox2.Lines.Length - 1
                    ' Lines of four characters or fewer, such as the empty last line, are skipped
                    ' without being split.
                    If TextBox2.Lines(CIP).Length > 4 Then
                        Dim IPParts() As String = TextBox2.Lines(CIP).Split("-"c)
                        Dim IP3 As String = IPParts(0)
                        Dim IPS As String = IPParts(1)
                        Dim IPE As String = IPParts(2)
                        For ld = Integer.Parse(IPS) To Integer.Parse(IPE)
                            IP = IP3 + "." + CStr(ld)
                            pARPObjDo.arp(IP)
                            ' The 50 ms pause spaces out the requests, each of which gets its own
                            ' thread, and gives this one time to answer. DoEvents then lets the STOP
                            ' click and the results marshalled by arpdohander run during the loop.
                            Sleep(50)
                            Application.DoEvents()
                            If Arping = False Then
                                Exit For
                            End If
                        Next
                    End If
                    If Arping = False Then
                        Exit For
                    End If
                Next
            Finally
                ' A range line that does not parse ends the scan too, and its error goes to the caller.
                Arping = False
                ButtonArpNow.Text = "ARP Now"
            End Try
            ' This tests Enabled, not Checked, so the merge follows every scan that finishes while
            ' that checkbox control is enabled.
            If CheckBoxRefreshTimer.Enabled Then
                MergeAll()
            End If
        Else
            ' This branch runs when the STOP click arrives during the loop's DoEvents, so the
            ' running loop sees the flag on its next check.
            Arping = False
        End If
    End Sub

    Private Sub FileMenuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileMenuClose.Click
        CloseFromMenu = True
        Close()
    End Sub

    ''' <summary>
    ''' Writes settings.txt in the order Form1_Shown reads it: the minutes text, the refresh
    ''' checkbox state as True or False, the NIC index, then each range line longer than three
    ''' characters. FileMode.Create replaces the old file, and nothing is written when validation
    ''' fails.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ValidateIPs() Then
            Dim FS1 As New FileStream("./settings.txt", FileMode.Create)
            Dim SW As New StreamWriter(FS1)
            SW.WriteLine(TextBox1.Text)
            SW.WriteLine(CheckBoxRefreshTimer.Checked.ToString)
            SW.WriteLine(IPCollComboBox.SelectedIndex.ToString)
            For lp = 0 To TextBox2.Lines.Length - 1
                If TextBox2.Lines(lp).Length > 3 Then
                    SW.WriteLine(TextBox2.Lines(lp))
                End If
            Next
            SW.Flush()
            FS1.Flush()
            SW.Close()
            FS1.Close()
        Else
            MsgBox("Format Error in IP-Input field, please check the a.b.c-X-Y syntax and the sanity of the bytes a b c x and y", MsgBoxStyle.Exclamation)
        End If

    End Sub
    ''' <summary>
    ''' Any line without two dashes or without three dot-separated parts, and any part that is not
    ''' an integer, throws inside the Try and yields False. Each byte must lie in 0 to 255 and the
    ''' end must not be below the start, so "192.168.1-10-5" fails while "192.168.1-5-10" passes.
    ''' </summary>
    Private Function ValidateIPs() As Boolean
        Dim ci = 0
        Dim S1 As String = ""
        Dim IPs() As String = {"", "", ""}
        Dim IP3() As String
        Try
            For ci = 0 To TextBox2.Lines.Length - 1
                S1 = TextBox2.Lines(ci)
                ' The empty line after a final newline, as Form1_Shown leaves it, holds no range.
                If S1 = "" And ci = TextBox2.Lines.Length - 1 Then Exit For
                IPs = S1.Split("-")
                Dim IP3S = IPs(0)
                Dim IS1 = IPs(1)
                Dim IS2 = IPs(2)
                IP3 = IP3S.Split(".")
                Dim ipA = IP3(0)
                Dim ipB = IP3(1)
                Dim ipC = IP3(2)
                If Integer.Parse(ipA) < 0 Or Integer.Parse(ipA) > 255 Then
                    Return False
                End If
                If Integer.Parse(ipB) < 0 Or Integer.Parse(ipB) > 255 Then
                    Return False
                End If
                If Integer.Parse(ipC) < 0 Or Integer.Parse(ipC) > 255 Then
                    Return False
                End If
                If (Integer.Parse(IS1) < 0) Or (Integer.Parse(IS1) > 255) Then
                    Return False
                End If
                If (Integer.Parse(IS2) < 0) Or (Integer.Parse(IS2) > 255) Then
                    Return False
                End If
                If Integer.Parse(IS2) < Integer.Parse(IS1) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Form1_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown

        Try
            ' The NIC list is bound before the saved index is applied below. A saved index past the
            ' end of the list is not applied, so the first NIC stays selected.
            IPCollComboBox.DataSource = pIPCatcher.IPCollection
        Catch ex As Exception
            MsgBox("Error on Filling up ComboBox with Values, maybe the system doesnt have any NIC with valid IP")
        End Try
        Try
            Dim FS1 As New FileStream("./settings.txt", FileMode.Open)
            Dim SR As New StreamReader(FS1)
            TextBox2.Text = ""
            TextBox1.Text = SR.ReadLine()
            ' Boolean.Parse accepts the "True" or "False" text that Button1_Click writes. Any
            ' failure in this outer block, such as a missing file, skips the rest of the settings
            ' and shows one message.
            CheckBoxRefreshTimer.Checked = Boolean.Parse(SR.ReadLine())
            Dim NIC = Integer.Parse(SR.ReadLine())
            If NIC < IPCollComboBox.Items.Count Then IPCollComboBox.SelectedIndex = NIC
            ' Set before the background checkbox below, whose handler may start the listener on
            ' this NIC.
            pIPCatcher.IPIndex = IPCollComboBox.SelectedIndex
            ' The two checkboxes are kept opposite. Setting Checked runs their CheckedChanged
            ' handlers, which start or stop the listener. The timer runs in either mode.
            CheckBoxBackground.Checked = Not CheckBoxRefreshTimer.Checked
            Try
                ' The text holds minutes, so "3" gives 180000 ms; text that does not parse keeps
                ' the previous interval, which the floor below then raises to at least 90000 ms.
                TimerRefresh.Interval = 60000 * Integer.Parse(TextBox1.Text)
            Catch ex As Exception

            End Try
            If TimerRefresh.Interval < 90000 Then
                TimerRefresh.Interval = 90000
            End If

            Try
                TimerRefresh.Enabled = True
                ' The remaining lines are the scan ranges, each re-terminated with CRLF, so the
                ' box ends with an empty line.
                While Not SR.EndOfStream
                    TextBox2.AppendText(SR.ReadLine + vbCrLf)
                End While
            Catch ex As Exception

            End Try
            SR.Close()
            FS1.Close()
            Dim i = 0
            Dim TB2LINES = TextBox2.Lines
            TextBox2.Text = ""
            Try

                ' All lines but the last, the empty one left after the final CRLF, are written
                ' back, each followed by CRLF.
                For i = 0 To TB2LINES.Length - 2
                    TextBox2.AppendText(TB2LINES(i) + vbCrLf)
                Next
                TextBox2.AppendText(TB2LINES(i + 1))
            Catch ex As Exception

            End Try

        Catch ex As Exception
            MsgBox("Error parsing parameter file settings.txt")
        End Try
        Try


            ' Each line holds IP#MAC#Name#LastSeen, as SaveAllMACs writes it; a missing file ends
            ' this block without a message, so neither the colors nor the license text load.
            Dim FS2 As New FileStream("./macs.txt", FileMode.Open)

            Dim SR2 As New StreamReader(FS2)
            Dim SDP2() As String = {"", "", "", ""}
            ' The last row of DataGridView2 is its new-row placeholder, which is kept white in
            ' this file.
            DataGridView2.Rows(DataGridView2.Rows.Count - 1).DefaultCellStyle.BackColor = Color.White
            While Not SR2.EndOfStream
                ' Each line needs four '#'-separated fields. A shorter line is skipped, so the file
                ' is still closed and the coloring and license load below still run.
                SDP2 = SR2.ReadLine.Split("#"c)
                If SDP2.Length > 3 Then DataGridView2.Rows.Add(SDP2(0), SDP2(1), SDP2(2), SDP2(3))
            End While
            SR2.Close()
            FS2.Close()
            GridColor(pTIMEFRAME)
            Me.RichTextBox1.LoadFile("./GPLv3.txt")
        Catch ex As Exception

        End Try
        ' Runs whether or not the files above loaded, so groups appear even without a device list.
        readgroups()
    End Sub

    Private Sub ButtonMergeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMegeAll.Click
        Try
            MergeAll()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in MERGE ALL")
        End Try
    End Sub

    ''' <summary>
    ''' Merges scan results into the kept list: a row in DataGridView2 with the same IP text is
    ''' replaced in place by the newer scan row, and an unmatched scan row is appended. The result
    ''' is then recolored, the scan grid emptied and macs.txt rewritten.
    ''' </summary>
    Private Sub MergeAll()
        pIPCatcher.ClearColl()


        Dim Found = False
        ' With only the placeholder row left, a blank row is added to each grid; the blank scan
        ' row is merged as well, and SaveAllMACs drops it because its IP text is shorter than five
        ' characters.
        If DataGridView2.Rows.Count < 2 Then
            DataGridView2.Rows.Add(" ", " ", " ", " ")
            DataGridView1.Rows.Add(" ", " ", " ", " ")
        End If
        ' Only DataGridView2 has a SortCompare handler in this class, so DataGridView1 sorts by
        ' the column's text and DataGridView2 in numeric address order.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        DataGridView2.Sort(DataGridView2.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' Light red for every row by default; GridColor later replaces it on each row whose
        ' last-seen text parses, including the green given to new rows below.
        DataGridView2.DefaultCellStyle.BackColor = Color.FromArgb(255, 255, 192, 192)

        For SearchLine = 0 To DataGridView1.Rows.Count - 2
            Dim SearchIP As String = DataGridView1.Rows(SearchLine).Cells(0).Value.ToString

            Found = False

            ' This loop reaches the placeholder row too; its empty cell throws on ToString, which
            ' the Catch treats as no match.
            For comparisonline = 0 To DataGridView2.Rows.Count - 1
                Try
                    If DataGridView2.Rows(comparisonline).Cells(0).Value.ToString = SearchIP Then
                        ' Remove then Insert at the same index swaps in all four scan values
                        ' without moving the row.
                        DataGridView2.Rows.RemoveAt(comparisonline)
                        DataGridView2.Rows.Insert(comparisonline, DataGridView1.Rows(SearchLine).Cells(0).Value.ToString, _
                                                                  DataGridView1.Rows(SearchLine).Cells(1).Value.ToString, _
                                                                  DataGridView1.Rows(SearchLine).Cells(2).Value.ToString, _
                                                                  DataGridView1.Rows(SearchLine).Cells(3).Value.ToString)
                        Found = True
                        Exit For
                    End If
                Catch ex As Exception
                    Found = False
                End Try
            Next
            If Not Found Then
                DataGridView2.Rows.Add(DataGridView1.Rows(SearchLine).Cells(0).Value.ToString, _
                DataGridView1.Rows(SearchLine).Cells(1).Value.ToString, _
                DataGridView1.Rows(SearchLine).Cells(2).Value.ToString, _
                 DataGridView1.Rows(SearchLine).Cells(3).Value.ToString)
                Try
                    ' Rows.Add places the new row before the placeholder, so the added row sits at
                    ' Count - 2.
                    DataGridView2.Rows(DataGridView2.Rows.Count - 2).DefaultCellStyle.BackColor = Color.FromArgb(255, 192, 255, 192)
                Catch ex As Exception

                End Try

            End If
        Next
        GridColor(pTIMEFRAME)
        DataGridView2.Rows(DataGridView2.NewRowIndex).DefaultCellStyle.BackColor = Color.White
        DataGridView1.Rows.Clear()
        SaveAllMACs()
    End Sub

    ''' <summary>
    ''' The age span is split into 255 steps: with 9000000000 ticks a step is 35294117 ticks, about
    ''' 3.5 seconds. A row seen 5 minutes ago is 3000000000 ticks old, 85 steps, giving (85, 255,
    ''' 85), light green. A row seen 20 minutes ago is 3000000000 ticks past the span, giving (255,
    ''' 170, 170), light red. Pure red is reached at twice the span, and a row whose last-seen text
    ''' is not in the fixed format throws and keeps its current color.
    ''' </summary>
    Private Sub GridColor(ByVal TImeFrame As Long)

        Dim retcol As Color
        Dim factor As Long = Math.Floor(TImeFrame / 255)
        Dim newdate As DateTime

        For rows = 0 To DataGridView2.Rows.Count - 2
            Try
                Dim LastSeen = DataGridView2.Rows(rows).Cells(3).Value.ToString()
                Dim RY = (LastSeen(0) + LastSeen(1) + LastSeen(2) + LastSeen(3))
                Dim RM = (LastSeen(5) + LastSeen(6))
                Dim RD = (LastSeen(8) + LastSeen(9))
                Dim RH = (LastSeen(11) + LastSeen(12))
                Dim RMI = (LastSeen(14) + LastSeen(15))
                Dim RS = (LastSeen(17) + LastSeen(18))
                newdate = New DateTime(RY, RM, RD, RH, RMI, RS)


                Dim IDiffToNow As Long = Now.Ticks - newdate.Ticks

                Dim factormultiplier As Long = Math.Round(IDiffToNow / factor)

                If factormultiplier > 255 Then factormultiplier = 255

                If IDiffToNow < TImeFrame Then
                    retcol = Color.FromArgb(255, factormultiplier, 255, factormultiplier)
                Else
                    IDiffToNow = IDiffToNow - TImeFrame
                    factormultiplier = Math.Round(IDiffToNow / factor)
                    If factormultiplier > 255 Then factormultiplier = 255
                    retcol = Color.FromArgb(255, 255, 255 - factormultiplier, 255 - factormultiplier)
                End If
                DataGridView2.Rows(rows).DefaultCellStyle.BackColor = retcol
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        SaveAllMACs()
    End Sub

    ''' <summary>
    ''' Writes each kept row as four '#'-joined fields, replacing the file; rows whose IP text has
    ''' four characters or fewer, such as MergeAll's blank row, and the placeholder row are left
    ''' out.
    ''' </summary>
    Private Sub SaveAllMACs()
        Try
            Dim Fs2 As New FileStream("./macs.txt", FileMode.Create)

            Dim sw2 As New StreamWriter(Fs2)
            Dim S1 As String
            For ls = 0 To DataGridView2.Rows.Count - 2
                If DataGridView2.Rows(ls).Cells(0).Value.ToString.Length > 4 Then
                    S1 = (DataGridView2.Rows(ls).Cells(0).Value.ToString + "#" + _
                        DataGridView2.Rows(ls).Cells(1).Value.ToString + "#" + _
                        DataGridView2.Rows(ls).Cells(2).Value.ToString + "#" + _
                        DataGridView2.Rows(ls).Cells(3).Value.ToString)
                    sw2.WriteLine(S1)
                End If
            Next
            sw2.Flush()
            Fs2.Flush()
            sw2.Close()
            Fs2.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub DeleteRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRowToolStripMenuItem.Click
        Try
            ' The selected rows are taken before the first removal: removing the current row
            ' moves the selection to the next row under Mono.
            Dim SelectedR = DataGridView2.SelectedRows.Count - 1
            Dim Selected(SelectedR) As DataGridViewRow
            DataGridView2.SelectedRows.CopyTo(Selected, 0)
            Dim R As DataGridViewRow
            Dim li = 0
            ' Rows are removed from the end of the copied array toward its start, by each row's
            ' current Index.
            For li = 0 To SelectedR
                R = Selected(SelectedR - li)
                DataGridView2.Rows.RemoveAt(R.Index)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error while deleting rows")
        End Try
    End Sub

    Private Sub SendWOLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendWOLToolStripMenuItem.Click
        Dim NumRows = 0

        Try
            NumRows = DataGridView2.SelectedRows.Count
            Dim numconsecutive = 0
            For numconsecutive = 0 To NumRows - 1 Step 1
                ' Column 1 of the grid holds the MAC that WakeOnLan receives; the first row that
                ' fails stops the rest and shows the error.
                pWOL.SendWOL(DataGridView2.SelectedRows(numconsecutive).Cells(1).Value.ToString)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error while sending WoLs")
        End Try
    End Sub

    Private Sub FormGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormGroupToolStripMenuItem.Click
        ' Builds a group from the MAC column of the selected rows, adds it to the combo box,
        ' selects it, and saves all groups; selecting it also runs the group filter when that is
        ' switched on.
        Dim rows = DataGridView2.SelectedRows.Count - 1
        Dim newgroup As New group
        newgroup.name = InputBox("Please enter name for Group, It can't be changed and should be short", "Group Name", "Group")

        For ecount = 0 To rows
            newgroup.ListOfMACs.Add(DataGridView2.SelectedRows(ecount).Cells(1).Value.ToString)
        Next

        ComboBoxGroupWOL.Items.Add(newgroup)
        ComboBoxGroupWOL.SelectedIndex = ComboBoxGroupWOL.Items.Count - 1

        savegroups()
    End Sub

    Private Sub DataGridView2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        Try
            pWOL.SendWOL(DataGridView2.CurrentRow.Cells(1).Value.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error while sending WoL")
        End Try
    End Sub

    ''' <summary>
    ''' Scan mode: the interval defaults to 15 minutes and the minutes text replaces it only when it
    ''' is 15 or more. Clearing this box turns on background mode, with the minutes text used as is.
    ''' The two handlers set each other, and the exchange stops because setting Checked to its
    ''' current value raises no CheckedChanged event.
    ''' </summary>
    Private Sub CheckBoxRefreshTimer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRefreshTimer.CheckedChanged
        If CheckBoxRefreshTimer.Checked Then
            CheckBoxBackground.Checked = False
            TimerRefresh.Interval = 900000
            Try
                If Integer.Parse(TextBox1.Text) >= 15 Then
                    TimerRefresh.Interval = 60000 * Integer.Parse(TextBox1.Text)
                End If
            Catch ex As Exception

            End Try

            TimerRefresh.Enabled = True
        Else
            Try
                CheckBoxBackground.Checked = True
                TimerRefresh.Interval = 60000 * Integer.Parse(TextBox1.Text)
                TimerRefresh.Enabled = True
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub TimerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefresh.Tick
        ' In background mode a tick only merges what newip collected; otherwise it runs a scan,
        ' and if a scan is still running, ArpNow's second branch stops it instead.
        If CheckBoxBackground.Checked Then
            MergeAll()
        Else
            ' Through the button's handler, so that a scan error is shown as a click's is.
            ButtonArpNow_Click(sender, e)
        End If
    End Sub


    Private Sub CheckBoxBackground_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBackground.CheckedChanged
        If CheckBoxBackground.Checked Then
            CheckBoxRefreshTimer.Checked = False
            pIPCatcher.StartListen()

        Else
            CheckBoxRefreshTimer.Checked = True
            pIPCatcher.StopListen()
        End If

    End Sub

    ''' <summary>
    ''' Raised by pIPCatcher for each address it detects while listening; the probe runs on its own
    ''' thread, and the answer reaches DataGridView1 through arpdohander to wait for the next merge.
    ''' </summary>
    Private Sub newip(ByVal IP As String) Handles pIPCatcher.NewIPDetected
        ' Assigning a WithEvents field moves the NewMAC handler to the new DoArp instance, and the
        ' results still pending on the old one are lost, so an existing instance is kept.
        If pARPObjDo Is Nothing Then pARPObjDo = New DoArp("0.0.0.0")
        pARPObjDo.arp(IP)
    End Sub

    Private Sub TextBoxSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSearch.TextChanged
        GridSearch(TextBoxSearch.Text)
    End Sub

    ''' <summary>
    ''' A case-sensitive substring match on any of the four columns; empty text shows every row, and
    ''' the placeholder row is never hidden.
    ''' </summary>
    Private Sub GridSearch(ByVal STR As String)
        For ln = 0 To DataGridView2.Rows.Count - 2
            If STR = "" Then
                DataGridView2.Rows(ln).Visible = True
            Else
                If DataGridView2.Rows(ln).Cells(0).Value.ToString.Contains(STR) Or _
                   DataGridView2.Rows(ln).Cells(1).Value.ToString.Contains(STR) Or _
                   DataGridView2.Rows(ln).Cells(2).Value.ToString.Contains(STR) Or _
                   DataGridView2.Rows(ln).Cells(3).Value.ToString.Contains(STR) Then
                    DataGridView2.Rows(ln).Visible = True
                Else
                    DataGridView2.Rows(ln).Visible = False
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon shows or hides the window, which is how the form comes back
    ''' after Form1_FormClosing hides it.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Visible = Not Me.Visible
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        CloseFromMenu = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Closing from the window only hides it to the tray. Only the two menu items set CloseFromMenu
    ''' and let the form close, and the flag is reset for the next close. A close that does not come
    ''' from the user, such as a Windows shutdown or logoff, goes through.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Visible = False

        If Not CloseFromMenu And e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        Else
            e.Cancel = False
        End If
        CloseFromMenu = False
    End Sub

    ''' <summary>
    ''' Hover help: each control shows its Tag text in the status bar, and the shared MouseLeave
    ''' handler below clears it.
    ''' </summary>
    Private Sub ButtonSave_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.MouseEnter
        ToolStripStatusLabel1.Text = ButtonSave.Tag
    End Sub

    Private Sub ButtonSave_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.MouseLeave, TextBox1.MouseLeave, ButtonMegeAll.MouseLeave, CheckBoxBackground.MouseLeave, CheckBoxRefreshTimer.MouseLeave, ButtonArpNow.MouseLeave
        ToolStripStatusLabel1.Text = ""

    End Sub
    Private Sub TextBoxSearch_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch.MouseEnter
        ToolStripStatusLabel1.Text = TextBoxSearch.Tag
    End Sub

    Private Sub TextBoxSearch_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSearch.MouseLeave
        ToolStripStatusLabel1.Text = ""
    End Sub
    Private Sub FileMenuClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenuClose.MouseEnter
        ToolStripStatusLabel1.Text = FileMenuClose.ToolTipText
    End Sub
    Private Sub FileMenuClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenuClose.MouseLeave
        ToolStripStatusLabel1.Text = ""
    End Sub


    Private Sub ButtonArpNow_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonArpNow.MouseEnter
        ToolStripStatusLabel1.Text = ButtonArpNow.Tag
    End Sub
    Private Sub ButtonMegeAll_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMegeAll.MouseEnter
        ToolStripStatusLabel1.Text = ButtonMegeAll.Tag
    End Sub
    Private Sub CheckBoxRefreshTimer_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxRefreshTimer.MouseEnter
        ToolStripStatusLabel1.Text = CheckBoxRefreshTimer.Tag
    End Sub
    Private Sub CheckBoxBackground_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxBackground.MouseEnter
        ToolStripStatusLabel1.Text = CheckBoxBackground.Tag
    End Sub
    Private Sub TextBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MouseEnter
        ToolStripStatusLabel1.Text = TextBox1.Tag
    End Sub

    ''' <summary>
    ''' The listener is moved to the newly selected NIC only while background mode is on; it is
    ''' stopped before the index changes and started after.
    ''' </summary>
    Private Sub IPCollComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IPCollComboBox.SelectedIndexChanged
        If CheckBoxBackground.Checked Then
            pIPCatcher.StopListen()
            pIPCatcher.IPIndex = IPCollComboBox.SelectedIndex
            pIPCatcher.StartListen()
        End If
    End Sub

    Private Sub DataGridView2_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles DataGridView2.SortCompare
        If e.Column.Index = 0 Then
            Dim S1 As String = e.CellValue1.ToString
            Dim S2 As String = e.CellValue2.ToString
            ' Text that is no address, such as MergeAll's blank row, sorts as 0.0.0.0.
            Dim IP1 As IPAddress = Nothing
            Dim IP2 As IPAddress = Nothing
            If Not IPAddress.TryParse(S1, IP1) Then IP1 = IPAddress.Any
            If Not IPAddress.TryParse(S2, IP2) Then IP2 = IPAddress.Any
            Dim Ib1 = IP1.GetAddressBytes()
            Dim Ib2 = IP2.GetAddressBytes()
            Dim I1 As Long = Ib1(0) * 2 ^ 24 + Ib1(1) * 2 ^ 16 + Ib1(2) * 2 ^ 8 + Ib1(3)
            Dim I2 As Long = Ib2(0) * 2 ^ 24 + Ib2(1) * 2 ^ 16 + Ib2(2) * 2 ^ 8 + Ib2(3)
            e.SortResult = I1.CompareTo(I2)
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

    Private Sub DataGridView2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.SelectionChanged
        ' A group needs at least two selected rows, so the menu item is enabled only then.
        If DataGridView2.SelectedRows.Count > 1 Then
            FormGroupToolStripMenuItem.Enabled = True
        Else
            FormGroupToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub ButtonWolToGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWolToGroup.Click
        Try
            ' With no group selected, SelectedIndex is -1, Items throws, and the message below is
            ' shown.
            Dim currentgroup As group = ComboBoxGroupWOL.Items(ComboBoxGroupWOL.SelectedIndex)
            Dim Rows = currentgroup.ListOfMACs.Count
            ' ListOfMACs is a Visual Basic Collection, whose items are numbered from 1, so the
            ' loop runs from 1 to Count.
            For ndm = 1 To Rows
                pWOL.SendWOL(currentgroup.ListOfMACs.Item(ndm))
            Next
        Catch ex As Exception
            MsgBox("There must be as least one group in the groupbox to wake up a group of devices")
        End Try
    End Sub

    Private Sub DeleteSelectedGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSelectedGroupToolStripMenuItem.Click
        Try
            ' With no group selected, RemoveAt throws and the Catch ignores it, leaving groups.txt
            ' unchanged.
            ComboBoxGroupWOL.Items.RemoveAt(ComboBoxGroupWOL.SelectedIndex)
            savegroups()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The file starts with the group count; each group then writes its name, its MAC count and one
    ''' MAC per line, and readgroups reads it back in the same order.
    ''' </summary>
    Private Sub savegroups()
        Try

            Dim MyFS As New FileStream("./groups.txt", FileMode.Create)
            Dim MySW As New StreamWriter(MyFS)
            Dim numberofgroups = ComboBoxGroupWOL.Items.Count
            MySW.WriteLine(numberofgroups)
            For ingr = 0 To numberofgroups - 1
                Dim currgroup As group = ComboBoxGroupWOL.Items(ingr)
                MySW.WriteLine(currgroup.name)
                MySW.WriteLine(currgroup.ListOfMACs.Count)
                For inmac = 1 To currgroup.ListOfMACs.Count
                    MySW.WriteLine(currgroup.ListOfMACs.Item(inmac))
                Next
            Next
            MySW.Flush()
            MySW.Close()
            MyFS.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "Error while saving groups file")
        End Try
    End Sub
    ''' <summary>
    ''' Runs once at startup; a missing or short file shows the error, and groups read before the
    ''' failure stay in the combo box.
    ''' </summary>
    Private Sub readgroups()
        Try
            Dim MyFS As New FileStream("./groups.txt", FileMode.Open)
            Dim MySR As New StreamReader(MyFS)
            Dim numberofgroups As Integer = MySR.ReadLine()
            For ingr = 0 To numberofgroups - 1
                Dim currgroup As New group
                currgroup.name = MySR.ReadLine()
                Dim numberofmacsingroup = Integer.Parse(MySR.ReadLine())
                For inmac = 1 To numberofmacsingroup
                    currgroup.ListOfMACs.Add(MySR.ReadLine)
                Next
                ComboBoxGroupWOL.Items.Add(currgroup)
            Next
            MySR.Close()
            MyFS.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "Error while loading groups file")
        End Try
    End Sub

    Private Sub ComboBoxGroupWOL_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGroupWOL.MouseEnter
        ToolStripStatusLabel1.Text = "Select the Group of Devices to send WoL-Packets. Groups can be build in the list below by multiselect rows and the right click on them."
    End Sub

    Private Sub ComboBoxGroupWOL_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGroupWOL.MouseLeave
        ToolStripStatusLabel1.Text = ""
    End Sub
    Private Sub ButtonWolToGroup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonWolToGroup.MouseLeave
        ToolStripStatusLabel1.Text = ""

    End Sub
    Private Sub ButtonWolToGroup_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonWolToGroup.MouseEnter
        ToolStripStatusLabel1.Text = "This Button sends the WoL-Datagrams to the Devices stored in the list selected in the dropbox on the right."
    End Sub

    ''' <summary>
    ''' All rows are shown first. Each MAC of the group then hides every row whose MAC column does
    ''' not contain it and records the rows that do, and the last loop shows every recorded row
    ''' again. For a group of MACs A and B, the pass for A hides B's row and the pass for B hides
    ''' A's row, yet both rows end up visible.
    ''' </summary>
    Private Sub MakeGroupVisible(ByVal GroupID As Integer)
        Try
            For Each Row As DataGridViewRow In DataGridView2.Rows
                If Row.Visible = False Then
                    Row.Visible = True
                End If
            Next
            Dim VisibleLines As New Collection
            Dim CurrentGr As group = ComboBoxGroupWOL.Items(GroupID)
            For lrw = 1 To CurrentGr.ListOfMACs.Count
                Dim currentMAC As String = CurrentGr.ListOfMACs(lrw)
                For lc = 0 To DataGridView2.Rows.Count - 2
                    If currentMAC = "" Then
                        'do nothing
                    ElseIf DataGridView2.Rows(lc).Cells(1).Value.ToString.Contains(currentMAC) Then
                        'Mark Line as visible
                        VisibleLines.Add(lc)
                    Else
                        DataGridView2.Rows(lc).Visible = False
                    End If
                Next lc
            Next lrw
            For LineVisible = 1 To VisibleLines.Count

                DataGridView2.Rows(VisibleLines.Item(LineVisible)).Visible = True

            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ComboBoxGroupWOL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxGroupWOL.SelectedIndexChanged
        Try
            If CheckBoxShowSelected.Checked Then
                MakeGroupVisible(ComboBoxGroupWOL.SelectedIndex)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckBoxShowSelected_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowSelected.CheckedChanged
        Try
            ' The search box is disabled while the group filter is on, because both change row
            ' visibility and would undo each other.
            If CheckBoxShowSelected.Checked Then
                MakeGroupVisible(ComboBoxGroupWOL.SelectedIndex)
                TextBoxSearch.Enabled = False
            Else
                For Each Row As DataGridViewRow In DataGridView2.Rows
                    If Row.Visible = False Then
                        Row.Visible = True
                    End If
                Next
                TextBoxSearch.Enabled = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DataGridView2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.MouseEnter
        DataGridView2.Focus()
    End Sub

    Private Sub CheckBoxShowSelected_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxShowSelected.MouseEnter
        ToolStripStatusLabel1.Text = "Shows only the Devices which are in the selected WoL-Group"
    End Sub

    Private Sub CheckBoxShowSelected_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxShowSelected.MouseLeave
        ToolStripStatusLabel1.Text = ""
    End Sub

    ''' <summary>
    ''' Probes each address on its own thread and raises NewMAC from that thread, so every handler
    ''' must move to the UI thread itself, as arpdohander does.
    ''' </summary>
    Public Class DoArp
        Private pArpIP As ArpIP
        Public Event NewMAC(ByVal MAC As String, ByVal IP As String)
        Public Sub New(ByVal ip As String)
            pArpIP = New ArpIP(ip)
        End Sub
        Public Sub threadarp(ByVal ip As Object)
            Dim MAC As String = pArpIP.arp(ip)
            RaiseEvent NewMAC(MAC, ip)
        End Sub
        Public Sub arp(ByVal ip As String)
            Dim myThread As New System.Threading.Thread(AddressOf threadarp)
            myThread.Start(ip)
        End Sub
    End Class
    Public Class ArpIP
        Private pIP As String
        Public ReadOnly Property IP() As String
            Get
                Return pIP
            End Get
        End Property
        Private pSysIP As IPAddress
        ''' <summary>
        ''' Windows SendARP from iphlpapi.dll: the destination address is packed into an Int32, and
        ''' a source of 0 lets Windows pick the interface.
        ''' </summary>
        Public Declare Function SendARPRq Lib "iphlpapi.dll" Alias "SendARP" (ByVal DestIP As Int32, ByVal SrcIP As Int32, ByVal pMacAddr() As Byte, ByRef PhyAddrLen As Int32) As Int32
        Public Sub New(ByVal ip As String)
            Try
                pSysIP = IPAddress.Parse(ip)
            Catch ex As Exception
                pSysIP = IPAddress.Any
            End Try

        End Sub
        ''' <summary>
        ''' GetAddressBytes gives the bytes in network order, and BitConverter.ToInt32 on a
        ''' little-endian machine keeps that memory layout for the API. The return code of SendARP
        ''' is not checked; the six bytes are formatted as colon-separated uppercase hex, such as
        ''' "00:1A:2B:3C:4D:5E".
        ''' </summary>
        Public Function arp(ByVal ip As String) As String
            Try
                Dim MACString As String
                Dim SysIP As IPAddress = IPAddress.Parse(ip)
                Dim BIP() As Byte = SysIP.GetAddressBytes
                Dim myMac(5) As Byte


                Dim myLen As Int32 = myMac.Length
                SendARPRq(BitConverter.ToInt32(BIP, 0), 0, myMac, myLen)
                MACString = BitConverter.ToString(myMac, 0, myMac.Length)
                MACString = MACString.Replace("-", ":")
                Return MACString
            Catch ex As Exception

            End Try
            ' Reached only when ip does not parse or the call throws.
            Return "ERROR"
        End Function
    End Class
    ''' <summary>
    ''' One Wake-on-LAN group; ToString returns the name so the combo box lists groups by name, and
    ''' ListOfMACs is numbered from 1, as the loops that read it expect.
    ''' </summary>
    Public Class group
        Public Sub New()

        End Sub
        Public Overrides Function ToString() As String
            Return name
        End Function
        Public name As String
        Public ListOfMACs As New Collection
    End Class
End Class

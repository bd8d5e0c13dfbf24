Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' Starts Form1 as the program does, over data files that a test writes to the working folder,
''' pumps its messages, answers the boxes it opens and catches its Wake-on-LAN packets.
''' </summary>
Module Harness
    Public Const PeerIP As String = "10.231.0.2"
    Public Const PeerMAC As String = "02:00:0A:E7:00:02"

    Function Stamp(ByVal age As TimeSpan) As String
        Return (Now - age).ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Function MacOf(ByVal host As Integer) As String
        Return "02:00:0A:E7:00:" & host.ToString("X2")
    End Function

    ''' <summary>Lines of macs.txt for hosts 10.231.0.N, seen age ago.</summary>
    Function Hosts(ByVal age As TimeSpan, ByVal ParamArray numbers() As Integer) As String
        Return String.Join(vbCrLf, numbers.Select(Function(n) "10.231.0." & n & "#" & MacOf(n) & "#host" & n & "#" & Stamp(age)))
    End Function

    Function Start(Optional ByVal active As Boolean = True, Optional ByVal ranges As String = "10.231.0-1-3",
                   Optional ByVal macs As String = "", Optional ByVal groups As String = "0") As Form1
        Dim bin = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
        Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(bin, "work")).FullName)
        File.Copy(Path.Combine(bin, "GPLv3.txt"), "GPLv3.txt", True)
        File.WriteAllText("settings.txt", "15" & vbCrLf & active & vbCrLf & "0" & vbCrLf & ranges & vbCrLf)
        File.WriteAllText("macs.txt", macs)
        File.WriteAllText("groups.txt", groups & vbCrLf)
        Return Reopen()
    End Function

    ''' <summary>Shows a new Form1 over the data files as they stand.</summary>
    Function Reopen() As Form1
        Dim form As New Form1
        Dim shown = False
        AddHandler form.Shown, Sub() shown = True
        form.Show()
        WaitFor(Function() shown)
        Return form
    End Function

    ''' <summary>Stops the background listener, which outlives the form, then disposes it.</summary>
    Sub Finish(ByVal form As Form1)
        form.CheckBoxBackground.Checked = False
        form.Dispose()
    End Sub

    Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 5)
        Dim until = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Function Cells(ByVal grid As DataGridView, ByVal column As Integer) As List(Of String)
        Dim values As New List(Of String)
        For Each row As DataGridViewRow In grid.Rows
            If Not row.IsNewRow Then values.Add(CStr(row.Cells(column).Value))
        Next
        Return values
    End Function

    Sub SelectRows(ByVal grid As DataGridView, ByVal ParamArray indexes() As Integer)
        grid.CurrentCell = grid.Rows(indexes.Last).Cells(0)
        For Each i In indexes
            grid.Rows(i).Selected = True
        Next
    End Sub

    ''' <summary>Raises a protected On... method of a control, as a user's action would.</summary>
    Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Runs act while the first box that the program opens is answered: reply, if any, goes into
    ''' its text box, then it is accepted. Returns the box's title, Nothing when none came up.
    ''' </summary>
    Function Answering(ByVal act As Action, Optional ByVal reply As String = Nothing) As String
        Dim title As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If TypeOf box Is Form1 Then Continue For
                    timer.Stop()
                    title = box.Text
                    For Each field In box.Controls.OfType(Of TextBox)()
                        If reply IsNot Nothing Then field.Text = reply
                    Next
                    If box.AcceptButton IsNot Nothing Then box.AcceptButton.PerformClick() Else box.Close()
                    Exit For
                Next
            End Sub
        timer.Start()
        act()
        timer.Dispose()
        Return title
    End Function

    ''' <summary>Runs act and returns the datagrams that reach UDP port 7 within a second.</summary>
    Function Caught(ByVal act As Action) As List(Of Byte())
        Dim got As New List(Of Byte())
        Using listener As New UdpClient(7)
            listener.Client.ReceiveTimeout = 1000
            act()
            Try
                Do
                    got.Add(listener.Receive(Nothing))
                Loop
            Catch ex As SocketException
            End Try
        End Using
        Return got
    End Function

    ''' <summary>6 bytes FF, then the MAC 16 times.</summary>
    Function MagicPacket(ByVal mac As String) As Byte()
        Dim bytes = mac.Split(":"c).Select(Function(part) Convert.ToByte(part, 16))
        Dim packet = Enumerable.Repeat(CByte(255), 6)
        For copy = 1 To 16
            packet = packet.Concat(bytes)
        Next
        Return packet.ToArray()
    End Function

    Function Starts(ByVal datagram As Byte(), ByVal mac As String) As Boolean
        Return datagram.Take(102).SequenceEqual(MagicPacket(mac))
    End Function
End Module

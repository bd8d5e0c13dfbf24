' Lists the host's IPv4 addresses, then opens a raw IP socket on a chosen one in receive-all mode
' and reports the source address of captured packets through NewIPDetected. The constructor fills
' pIPColl. IPIndex picks an entry before StartListen runs listen on a new thread. listen starts an
' asynchronous receive chain in which onrecive re-arms itself. IPColl is shared under SyncLock
' with ClearColl and records addresses already reported, so ReportOnce can suppress repeats.
' StopListen closes the socket, which ends the chain.
Imports System.Net
Imports System.Threading
Imports System
Imports System.Net.Sockets
Imports System.Text.Encoding
Class IPCatcher
    Private thr As Thread
    Private buffer(1522) As Byte
    Private sock As Socket
    Private ip As String
    Private inarr() As Byte = {0, 0, 0, 0}
    Private outarr(3) As Byte
    Private pReportOnce As Boolean = True
    Private IPColl As New Collection
    Private pIPColl As New Microsoft.VisualBasic.Collection
    Private pIPCollIDX As Integer = 0
    Public Event NewIPDetected(ByVal IP As String)
    Public Property ReportOnce() As Boolean
        Get
            Return pReportOnce
        End Get
        Set(ByVal Value As Boolean)
            pReportOnce = Value
        End Set
    End Property
    Public ReadOnly Property BoundIP() As String
        Get
            Return ip
        End Get
    End Property
    Public Sub New()
        FillIPColl()
    End Sub
    Public Sub StartListen()
        thr = New Thread(AddressOf Listen)
        thr.Start()
    End Sub
    Public Sub StopListen()
        Try
            sock.Close()
        Catch ex As Exception
        End Try
        Try
            thr.Abort()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ClearColl()
        ' The UI thread clears IPColl while receive callbacks check and add to it.
        SyncLock IPColl
            IPColl.Clear()
        End SyncLock
    End Sub
    Private Sub FillIPColl()

        Dim host As System.Net.IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
        Dim idx As Integer = 0
        For idx = 0 To host.AddressList.Length - 1

            ' ip is overwritten for each entry, so after construction BoundIP holds the last
            ' listed address, IPv4 or not, until listen replaces it.
            ip = host.AddressList(idx).ToString


            If host.AddressList(idx).AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then pIPColl.Add(ip)


        Next

    End Sub
    ReadOnly Property IPCollection() As Collection
        Get
            Return pIPColl
        End Get
    End Property
    ''' <summary>
    ''' Gives a zero-based view over the one-based Collection index: setting 0 stores 1 and selects
    ''' the first IPv4 address, and the getter subtracts the 1 again.
    ''' </summary>
    Property IPIndex() As Integer
        Get
            Return pIPCollIDX - 1
        End Get
        Set(value As Integer)
            pIPCollIDX = value + 1
        End Set
    End Property
    Private Sub listen()
        Try
            Dim tIP As System.Net.IPAddress
            ' Values under 1, including the default 0 when IPIndex was never set, fall back to the
            ' first address.
            If pIPCollIDX < 1 Then pIPCollIDX = 1

            ip = pIPColl.Item(pIPCollIDX)

            System.Net.IPAddress.TryParse(ip, tIP)
            If tIP.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                sock = New Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Raw, ProtocolType.IP)
                sock.Bind(New IPEndPoint(tIP, 0))
                ' HeaderIncluded keeps the IPv4 header at the start of each received buffer, which
                ' onrecive relies on when it reads fixed offsets.
                sock.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.HeaderIncluded, True)
                sock.IOControl(IOControlCode.ReceiveAll, inarr, outarr)
                sock.BeginReceive(buffer, 0, buffer.Length, SocketFlags.None, AddressOf onrecive, Nothing)
            Else
                MsgBox("Error Binding to : " + ip)
            End If

        Catch ex As Exception
            MsgBox("Unknown Error while Starting Socket")

        End Try
    End Sub
    Private Sub onrecive(ByVal ar As IAsyncResult)
        ' Bytes 12–15 of the IPv4 header are the source address. For bytes 10,0,0,7 the loop
        ' builds "10.0.0.7." and the Remove drops the final dot.
        Dim i As Integer = 12
        Dim str As String = ""
        For i = 12 To 15
            str &= buffer(i).ToString & "."
        Next

        str = str.Remove(str.Length - 1, 1)
        SyncLock IPColl
            ' Packets from the bound address and all-zero sources are ignored. Any other source is
            ' reported when unseen, or every time when ReportOnce is False. The event runs on the
            ' receive callback thread while the lock is held.
            If Not ip = str And Not str = "0.0.0.0" And (Not IPColl.Contains(str) Or Not pReportOnce) Then
                RaiseEvent NewIPDetected(str)
                ' The address doubles as the key, so Contains tests key membership and this check
                ' avoids a duplicate-key Add when ReportOnce is False.
                If Not IPColl.Contains(str) Then IPColl.Add(str, str)
            End If
        End SyncLock
        Array.Clear(buffer, 0, buffer.Length)
        ' Errors are swallowed, so the receive loop ends silently once the socket is closed. The
        ' receive ended is the callback's own, which may complete before BeginReceive has returned.
        Try
            sock.EndReceive(ar)
            sock.BeginReceive(buffer, 0, buffer.Length, SocketFlags.None, AddressOf onrecive, Nothing)
        Catch ex As Exception

        End Try
    End Sub

End Class

' Builds and broadcasts a Wake-on-LAN magic packet for a MAC address given as text, sent over one
' UdpClient to the broadcast address on port 7.
Imports System.Net
Imports System.Net.Sockets
Public Class WakeOnLan
    Private pIP As IPAddress = IPAddress.Broadcast
    Private pEndPoint As New IPEndPoint(pIP, 7)
    Private pMyUDPClient As New UdpClient()

    Public Sub New()
    End Sub

    Private Function StringToMAC(ByVal MAC As String) As Byte()
        Dim i As Integer = 0

        Dim t As String = "00:00:00:00:00:00"
        Dim bytearr() As Byte = {0, 0, 0, 0, 0, 0}
        ' Twelve characters are taken as bare hex digits. Otherwise colons or dashes are stripped,
        ' and when both are present only the dash removal applies.
        If MAC.Length = 12 Then
            t = MAC
        Else
            If MAC.Contains(":") Then t = MAC.Replace(":", "")
            If MAC.Contains("-") Then t = MAC.Replace("-", "")
        End If
        Try
            For i = 0 To 5
                ' Each digit pair becomes one byte: "1F" gives 1*16+15 = 31. A short or non-hex
                ' string fails here and is rethrown with the MAC text.
                bytearr(i) = Byte.Parse(t.Chars(i * 2), Globalization.NumberStyles.HexNumber) * 16 _
             + Byte.Parse(t.Chars(i * 2 + 1), Globalization.NumberStyles.HexNumber)
            Next
        Catch ex As Exception
            Throw New Exception("Error while converting following MAC-Address : " + MAC)

        End Try
        Return bytearr

    End Function


    Public Sub SendWOL(ByVal MAC As String)
        Dim bytearr() As Byte = StringToMAC(MAC)
        ' Six 255 bytes followed by sixteen copies of the MAC fill indices 0–101, and slot 102
        ' stays zero.
        Dim dataout(102) As Byte
        Dim i As Integer = 0
        Dim j As Integer = 0
        For i = 0 To 5
            dataout(i) = 255
        Next


        For j = 1 To 16
            For i = 0 To 5
                dataout(j * 6 + i) = bytearr(i)
            Next
        Next

        pMyUDPClient.Send(dataout, dataout.Length, pEndPoint)

    End Sub

End Class

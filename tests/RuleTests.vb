''' <summary>The rules that the jobs rest on.</summary>
Public Class RuleTests

    <Fact>
    Sub WakeOnLanTakesPlainColonAndDashMacs()
        ' The same MAC written bare, with colons, or with dashes in lower case must give three
        ' packets, each for PeerMAC.
        Dim wol As New WakeOnLan
        Dim packets = Caught(Sub()
                                 wol.SendWOL("02000AE70002")
                                 wol.SendWOL("02:00:0A:E7:00:02")
                                 wol.SendWOL("02-00-0a-e7-00-02")
                             End Sub)
        Assert.Equal(3, packets.Count)
        Assert.All(packets, Sub(packet) Assert.True(Starts(packet, PeerMAC)))
        ' A digit that is not hex must raise an Exception whose message names the bad MAC.
        Dim bad = Assert.Throws(Of Exception)(Sub() wol.SendWOL("02:00:0A:E7:00:G2"))
        Assert.Contains("02:00:0A:E7:00:G2", bad.Message)
    End Sub

    <Fact>
    Sub GridColorFadesFromGreenThroughWhiteToRed()
        ' The three hosts were seen 0, 15 and 60 minutes ago. Their rows are expected to be lime,
        ' white and red, so the colour moves from green through white to red with age.
        Dim form = Start(macs:=Hosts(TimeSpan.Zero, 5) & vbCrLf & Hosts(TimeSpan.FromMinutes(15), 6) & vbCrLf &
                               Hosts(TimeSpan.FromMinutes(60), 7))
        Try
            Assert.Equal({Color.Lime, Color.White, Color.Red}.Select(Function(c) c.ToArgb),
                         form.DataGridView2.Rows.Cast(Of DataGridViewRow).Take(3).Select(Function(row) row.DefaultCellStyle.BackColor.ToArgb))
        Finally
            Finish(form)
        End Try
    End Sub

    <Fact>
    Sub SortCompareOrdersAddressesByValue()
        Dim form = Start()
        Try
            ' Each pair is sorted through the grid's OnSortCompare. The result is the sign of
            ' SortResult, or Nothing when the handler leaves the event unhandled.
            Dim compare = Function(column As Integer, first As String, second As String)
                              Dim e As New DataGridViewSortCompareEventArgs(form.DataGridView2.Columns(column), first, second, 0, 1)
                              Raise(form.DataGridView2, "OnSortCompare", e)
                              Return If(e.Handled, Math.Sign(e.SortResult), CType(Nothing, Integer?))
                          End Function
            ' Addresses compare by their numbers, not as text: 5 sorts before 10 and .10 after .9.
            ' The blank " " sorts first, and column 1 is left to the grid's own sorting.
            Assert.Equal(-1, compare(0, "5.0.0.1", "10.0.0.1"))
            Assert.Equal(1, compare(0, "10.0.0.10", "10.0.0.9"))
            Assert.Equal(0, compare(0, "10.0.0.9", "10.0.0.9"))
            Assert.Equal(-1, compare(0, " ", "10.0.0.1"))
            Assert.Null(compare(1, "5.0.0.1", "10.0.0.1"))
        Finally
            Finish(form)
        End Try
    End Sub
End Class

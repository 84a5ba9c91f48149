''' <summary>
''' Runs ConnectionValidater against local TcpListeners and compares the text its GotResult event
''' reports. Check starts one validation and blocks for up to ten seconds for the first report.
''' Listen and Address open a loopback listener and format its endpoint, so tests can check an
''' address that answers or, once the listener is stopped, one that doesn't.
''' </summary>
Public Class ConnectionValidaterTests

    ' Checks one address the way Form1 does and returns what GotResult reported: "address success".
    Friend Shared Function Check(address As String) As String
        Dim validater As New ConnectionValidater
        Dim result As New Threading.Tasks.TaskCompletionSource(Of String)
        ' TrySetResult keeps only the first report, and any later raise is ignored instead of
        ' throwing.
        AddHandler validater.GotResult, Sub(reported As String, success As Boolean) result.TrySetResult(reported & " " & success)
        validater.BeginValidating(address)
        Assert.True(result.Task.Wait(10000), "no result for " & address)
        Return result.Task.Result
    End Function

    ''' <summary>
    ''' Port 0 lets the system choose a free port, so tests don't collide with each other or with
    ''' other programs.
    ''' </summary>
    Friend Shared Function Listen(Optional port As Integer = 0) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Return listener
    End Function

    Friend Shared Function Address(listener As TcpListener) As String
        Return "127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    <Fact>
    Public Sub AnsweringAddressGivesTrue()
        Dim listener = Listen()
        Assert.Equal(Address(listener) & " True", Check(Address(listener)))
        listener.Stop()
    End Sub

    <Fact>
    Public Sub PortWhereNothingListensGivesFalse()
        Dim listener = Listen()
        Dim closed = Address(listener)
        ' Stopping frees the port that was just read, which gives an address with no listener
        ' behind it.
        listener.Stop()
        Assert.Equal(closed & " False", Check(closed))
        ' A failed check closes its socket, so checks repeated as Timer1 does leave none open.
        Dim open = Directory.GetFileSystemEntries("/proc/self/fd").Length
        For i = 1 To 20
            Check(closed)
        Next
        Assert.InRange(Directory.GetFileSystemEntries("/proc/self/fd").Length, 0, open + 10)
    End Sub

    <Fact>
    Public Sub MissingOrNonNumericPortIsTriedOn25565()
        Dim listener = Listen(25565)
        Assert.Equal("127.0.0.1 True", Check("127.0.0.1"))
        Assert.Equal("127.0.0.1:abc True", Check("127.0.0.1:abc"))
        listener.Stop()
    End Sub

End Class

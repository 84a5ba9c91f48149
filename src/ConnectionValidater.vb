' Tests whether a TCP endpoint accepts connections: BeginValidating starts an asynchronous
' connect, and OnConnect completes it on a callback and raises GotResult with the address exactly
' as the caller gave it.
Imports System.Net.Sockets
Public Class ConnectionValidater
    Inherits System.ComponentModel.Component
    Public Event GotResult(ByVal address As String, ByVal success As Boolean)

    ''' <summary>
    ''' Passed as the async state so that OnConnect can close the client and report the caller's
    ''' address.
    ''' </summary>
    Public Structure connectattempt
        Public client As TcpClient
        Public address As String
    End Structure

    Private Sub OnConnect(ByVal value As IAsyncResult)
        Dim t As connectattempt = value.AsyncState
        Dim b As Boolean
        Try
            t.client.EndConnect(value)
            Dim stream As NetworkStream = t.client.GetStream
            ' Any exception from connecting or from opening the stream reports False instead.
            b = stream.CanRead()
            t.client.Close()
            stream.Close()
        Catch
            b = False
            t.client.Close()
        End Try
        RaiseEvent GotResult(t.address, b)
    End Sub

    Public Sub BeginValidating(ByVal address As String)
        Dim attempt As New connectattempt
        attempt.client = New TcpClient
        attempt.address = address
        Dim port As Integer = 25565
        ' For "host:8080" the port is 8080 and the host is "host"; an unparsable suffix such as
        ' "host:x" keeps 25565.
        If address.Contains(":") Then
            Dim porttext As String = address.Remove(0, address.IndexOf(":") + 1)
            If Integer.TryParse(porttext, port) = False Then
                port = 25565
            End If
            address = address.Remove(address.Length - porttext.Length - 1)
        End If
        attempt.client.BeginConnect(address, port, AddressOf OnConnect, attempt)
    End Sub

End Class

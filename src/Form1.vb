' A Windows form that keeps a list of server addresses, checks whether each one can be reached
' through ConnectionValidater1, and shows the result as an icon on each list item and on Panel1.
' Addresses come from a saved text file at startup, from clipboard text, or from selecting a list
' item, and each address placed in TextBox1 is checked. Only addresses that succeed are added to
' the list. A timer rechecks every listed address, and the update methods move calls from other
' threads onto the UI thread. On closing, the list is written back to the file.
Imports System.IO

Public Class Form1

    Delegate Sub MyAddAddress(ByVal IP As String)
    Delegate Sub MyUpdateAddress(ByVal IP As String, ByVal success As Boolean)

    ''' <summary>
    ''' The file sits beside the executable and holds one address per line.
    ''' </summary>
    Dim setfile As String = Application.StartupPath & "\servers.txt"

    Public Sub AddAddress(ByVal IP As String)
        If Me.InvokeRequired Then
            Me.Invoke(New MyAddAddress(AddressOf AddAddress), New Object() {IP})
        Else
            ' Matching is exact text, so a duplicate is ignored; a new item goes at the top with
            ' image 0.
            For Each li As ListViewItem In ListView1.Items
                If li.Text = IP Then Exit Sub
            Next
            Dim nli As New ListViewItem(IP)
            nli.ImageIndex = 0
            ListView1.Items.Insert(0, nli)
        End If
    End Sub

    Public Sub UpdateAddress(ByVal IP As String, ByVal success As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(New MyUpdateAddress(AddressOf UpdateAddress), New Object() {IP, success})
        Else
            ' Image 0 marks failure or not yet confirmed and image 1 marks success; Panel1 uses
            ' the same index when the address is the one in TextBox1.
            Dim imgidx As Integer = 0
            If success Then imgidx = 1
            For Each li As ListViewItem In ListView1.Items
                If li.Text = IP Then
                    li.ImageIndex = imgidx
                    Exit For
                End If
            Next
            If TextBox1.Text = IP Then
                Panel1.BackgroundImage = ImageList1.Images(imgidx)
            End If
        End If
    End Sub

    Private Sub ClipBoardNotifier1_ClipBoardChanged() Handles ClipBoardNotifier1.ClipBoardChanged
        If Clipboard.ContainsText Then
            TextBox1.Text = Clipboard.GetText
        End If
    End Sub

    Private Sub ConnectionValidater1_GotResult(ByVal address As String, ByVal success As Boolean) Handles ConnectionValidater1.GotResult
        ' The first update only changes an item that already exists; a new successful address is
        ' inserted with image 0, so it is updated again to show success.
        UpdateAddress(address, success)
        If success Then
            AddAddress(address)
            UpdateAddress(address, True)
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            TextBox1.Text = ListView1.SelectedItems(0).Text
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Try
            ' The panel resets to image 0 until a result arrives, and any exception from starting
            ' the check is discarded.
            Panel1.BackgroundImage = ImageList1.Images(0)
            ConnectionValidater1.BeginValidating(TextBox1.Text)
        Catch

        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        For Each li As ListViewItem In ListView1.Items
            ConnectionValidater1.BeginValidating(li.Text)
        Next
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Deleting the file and then opening it in append mode rewrites it from scratch; any
            ' failure while saving is silently ignored.
            If File.Exists(setfile) Then File.Delete(setfile)
            Dim SW As New System.IO.StreamWriter(setfile, True)
            For Each li As ListViewItem In ListView1.Items
                SW.WriteLine(li.Text)
            Next
            SW.Close()
        Catch

        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If File.Exists(setfile) Then
                Dim SR As New System.IO.StreamReader(setfile)
                ' Peek returns -1 at the end of the file, and each line passes through AddAddress,
                ' so duplicate lines collapse into one item.
                While SR.Peek <> -1
                    AddAddress(SR.ReadLine)
                End While
                SR.Close()
            End If
        Catch

        End Try
    End Sub
End Class

Imports System.Drawing

' Each test opens Form1 as My.MyApplication does (created, then shown) and pumps its messages while
' it waits. The tests of one class run one at a time.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' servers.txt beside the executable holds the address list that is saved on close and read at
    ''' start. Each test's Dispose deletes it so that lists don't carry over between tests.
    ''' </summary>
    Private ReadOnly setfile As String = Path.Combine(Application.StartupPath, "servers.txt")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(setfile)
    End Sub

    Private Shared Function Open() As Form1
        Dim form As New Form1
        form.Show()
        ' Pumping messages once lets the events raised by Show run before the test touches the
        ' form.
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Polls the condition every 10 ms while pumping messages, so that handlers on the UI thread
    ''' can run, and gives False after about ten seconds.
    ''' </summary>
    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim watch = Diagnostics.Stopwatch.StartNew()
        Do Until condition()
            If watch.ElapsedMilliseconds > 10000 Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Private Shared Function Colour(image As Image) As Color
        ' Images are compared by the pixel at (8, 8) alone, so two images count as equal whenever
        ' that one pixel matches.
        Return CType(image, Bitmap).GetPixel(8, 8)
    End Function

    Private Shared Function Shows(form As Form1, imgidx As Integer) As Boolean
        Return Colour(form.Panel1.BackgroundImage) = Colour(form.ImageList1.Images(imgidx))
    End Function

    ' Types the address and waits until its check has reported back and Form1 has handled it.
    Private Shared Sub TypeIn(form As Form1, address As String)
        Dim done As Boolean
        ' Or keeps done true once it is set, and only reports for this exact address count, so a
        ' report for any other address can't end the wait early.
        Dim handler As ConnectionValidater.GotResultEventHandler = Sub(reported, success) done = done Or reported = address
        ' Subscribing before the text is set means a fast result can't be missed.
        AddHandler form.ConnectionValidater1.GotResult, handler
        form.TextBox1.Text = address
        Assert.True(WaitFor(Function() done), "no result for " & address)
        RemoveHandler form.ConnectionValidater1.GotResult, handler
    End Sub

    <Fact>
    Public Sub StartOpensTheWindow()
        Dim form = Open()
        Assert.Equal("IP connection tester", form.Text)
        Assert.True(form.ListView1.Visible And form.TextBox1.Visible And form.Panel1.Visible)
        Assert.True(Shows(form, 0))
        ' The two image entries must differ at the sampled pixel, or Shows could not tell them
        ' apart.
        Assert.NotEqual(Colour(form.ImageList1.Images(0)), Colour(form.ImageList1.Images(1)))
        form.Close()
    End Sub

    <Fact>
    Public Sub TypedAddressIsCheckedAndAnsweringOneListedOnce()
        Dim listener = ConnectionValidaterTests.Listen()
        Dim online = ConnectionValidaterTests.Address(listener)
        Dim form = Open()
        form.Timer1.Stop() ' only the typed checks report here
        TypeIn(form, online)
        Assert.True(Shows(form, 1))
        Assert.Equal(online, form.ListView1.Items(0).Text)
        Assert.Equal(1, form.ListView1.Items(0).ImageIndex)
        ' The test expects nothing to answer on port 1 of loopback, so the panel should switch
        ' back to image 0.
        TypeIn(form, "127.0.0.1:1")
        Assert.True(Shows(form, 0))
        TypeIn(form, online)
        ' A second successful check of the same address must not add another row.
        Assert.Equal(1, form.ListView1.Items.Count)
        form.Close()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub CopiedTextIsChecked()
        Dim listener = ConnectionValidaterTests.Listen()
        Dim address = ConnectionValidaterTests.Address(listener)
        Dim form = Open()
        ' Form1 is expected to copy the clipboard text into TextBox1 without any other input.
        Clipboard.SetText(address)
        Assert.True(WaitFor(Function() form.TextBox1.Text = address AndAlso Shows(form, 1)))
        form.Close()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub SelectedEntryIsCheckedAgain()
        Dim listener = ConnectionValidaterTests.Listen()
        Dim address = ConnectionValidaterTests.Address(listener)
        Dim form = Open()
        form.AddAddress(address)
        form.ListView1.Items(0).Selected = True
        Assert.True(WaitFor(Function() form.TextBox1.Text = address AndAlso Shows(form, 1)))
        form.Close()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ListIsCheckedAgainEveryTwoSeconds()
        Dim listener = ConnectionValidaterTests.Listen()
        Dim address = ConnectionValidaterTests.Address(listener)
        Dim form = Open()
        form.AddAddress(address)
        Assert.True(WaitFor(Function() form.ListView1.Items(0).ImageIndex = 1))
        listener.Stop()
        ' Nothing is typed after the listener stops, so only the timer's re-check can change the
        ' icon.
        Assert.True(WaitFor(Function() form.ListView1.Items(0).ImageIndex = 0))
        form.Close()
    End Sub

    <Fact>
    Public Sub ListIsSavedOnCloseAndReadAtStart()
        Dim form = Open()
        form.AddAddress("127.0.0.1:1")
        form.AddAddress("127.0.0.1:2")
        form.Close()
        ' The saved file lists the most recently added address first.
        Assert.Equal({"127.0.0.1:2", "127.0.0.1:1"}, File.ReadAllLines(setfile))
        form = Open()
        Assert.Equal(2, form.ListView1.Items.Count)
        Assert.NotNull(form.ListView1.FindItemWithText("127.0.0.1:1"))
        Assert.NotNull(form.ListView1.FindItemWithText("127.0.0.1:2"))
        form.Close()
    End Sub

End Class

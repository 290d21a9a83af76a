''' <summary>
''' Drives XYPadViewer.Form1 through its named controls in xUnit facts, with each test getting its
''' own form, shown in the constructor and closed in Dispose. Polling tests run xypad.py under
''' python3 with a port name and its answers. They wait until a file with that port's name exists,
''' then select the port and press Button1. Lines the script prints collect in Received, and later
''' checks compare its count to tell whether the form still writes to the port. Dispose kills the
''' script and deletes that file.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Form As New XYPadViewer.Form1
    Private ReadOnly Received As New List(Of String)
    ''' <summary>
    ''' Device and Port stay Nothing unless StartPolling ran, and Dispose relies on that to skip the
    ''' kill and the delete.
    ''' </summary>
    Private Device As Process, Port As String

    Public Sub New()
        Form.Show()
        ' Pumps pending messages once so the shown form settles before tests read its controls.
        Application.DoEvents()
    End Sub

    Private Function Control(name As String) As Control
        ' Searches only the form's direct children by name, so a control nested in a container
        ' comes back Nothing.
        Return Form.Controls(name)
    End Function

    Private ReadOnly Property Text As String
        Get
            Return Control("TextBox1").Text
        End Get
    End Property

    Private Sub Choose(port As String)
        CType(Control("ComboBox1"), ComboBox).SelectedItem = port
    End Sub

    Private Sub Click(button As String)
        CType(Control(button), Button).PerformClick()
    End Sub

    ' Starts the stand-in device as the given port in the folder the form opens ports from,
    ' chooses that port and presses Start.
    Private Sub StartPolling(port As String, ParamArray answers As String())
        Dim info As New ProcessStartInfo("python3", "../../../../stubs/xypad.py " & port & " " & String.Join(" ", answers))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Device = Process.Start(info)
        Me.Port = port
        ' The handler runs off the UI thread, and a Nothing Data marks end of stream, so Received
        ' holds only real lines, such as the "RD 02" checked first.
        AddHandler Device.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Received.Add(e.Data)
        Device.BeginOutputReadLine()
        ' Choosing the port before the script has created its file would race the script's
        ' startup.
        WaitFor(Function() File.Exists(port))
        Choose(port)
        Click("Button1")
    End Sub

    Private Sub WaitFor(condition As Func(Of Boolean))
        ' Each pass pumps messages so the form's polling and text box updates keep running on this
        ' thread, then sleeps 5 ms, for up to five seconds.
        Dim limit = Date.Now.AddSeconds(5)
        While Not condition() AndAlso Date.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        ' Checks once more after the loop so a condition met on the last pass still passes, and a
        ' failure reports the text box contents.
        Assert.True(condition(), "Timed out; the text box shows " & Text)
    End Sub

    ' The stand-in receives no more lines, and the port was closed, so Start opens it again.
    Private Sub AssertStoppedAndClosed()
        Dim lines = Received.Count
        ' If the count is unchanged after 300 ms and a message pump, the form has stopped writing.
        Threading.Thread.Sleep(300)
        Application.DoEvents()
        Assert.Equal(lines, Received.Count)
        ' A new line can arrive only if the earlier close let Start reopen the port.
        Click("Button1")
        WaitFor(Function() Received.Count > lines)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        If Device IsNot Nothing Then
            Device.Kill()
            ' Waits for the exit so the process is gone before its file is deleted.
            Device.WaitForExit()
            File.Delete(Port)
        End If
    End Sub

    <Fact>
    Public Sub LoadingListsTwentyPortsAndShowsCom1()
        Dim combo = CType(Control("ComboBox1"), ComboBox)
        Assert.Equal(20, combo.Items.Count)
        Assert.Equal("COM1", combo.Items(0))
        Assert.Equal("COM20", combo.Items(19))
        Assert.Equal("COM1", combo.Text)
    End Sub

    <Fact>
    Public Sub ChoosingAPortShowsItsName()
        Choose("COM5")
        Assert.Equal("COM5", Text)
    End Sub

    <Fact>
    Public Sub StartOnAPortThatCannotOpenShowsComQuestion()
        ' No test starts the script for COM20, so Start fails there and shows COM?, and choosing
        ' another port afterwards still updates the text.
        Choose("COM20")
        Click("Button1")
        Assert.Equal("COM?", Text)
        Choose("COM19")
        Assert.Equal("COM19", Text)
    End Sub

    <Fact>
    Public Sub StartPollsAndShowsEachReading()
        ' The expected texts pair each hex field with its decimal value, so 32 and 7F become 50
        ' and 127.
        StartPolling("COM3", "32,7F", "0A,FF")
        WaitFor(Function() Text = "32,7F (50 ,127)")
        WaitFor(Function() Text = "0A,FF (10 ,255)")
        Assert.Equal("RD 02", Received(0))
    End Sub

    <Fact>
    Public Sub AShortLineIsSkipped()
        StartPolling("COM4", "OK/0A,FF")
        WaitFor(Function() Text = "0A,FF (10 ,255)")
    End Sub

    <Fact>
    Public Sub NoAnswerStopsPollingAndClosesThePort()
        ' With "-" the first poll gets no reply, and 32,7F only arrives after
        ' AssertStoppedAndClosed presses Start again.
        StartPolling("COM6", "-", "32,7F")
        WaitFor(Function() Text = "Read Line Error!")
        AssertStoppedAndClosed()
        WaitFor(Function() Text = "32,7F (50 ,127)")
    End Sub

    <Fact>
    Public Sub AReplyTooShortToParseStopsPolling()
        StartPolling("COM7", "OK/12")
        WaitFor(Function() Text = "Read Data Error!")
        AssertStoppedAndClosed()
    End Sub

    <Fact>
    Public Sub ChoosingAnotherPortWhilePollingKeepsTheOpenOne()
        StartPolling("COM8", "32,7F")
        WaitFor(Function() Text = "32,7F (50 ,127)")
        Choose("COM9")
        Assert.Equal("COM8", Control("ComboBox1").Text)
    End Sub

    <Fact>
    Public Sub StopEndsPollingAndDrawsTheCrossBlack()
        StartPolling("COM10", "32,19")
        WaitFor(Function() Text = "32,19 (50 ,25 )")
        Dim panel = Control("Panel1")
        ' X=50 and Y=25 per cent of the square, Y counted up from its bottom.
        Dim cross As New Point(CInt(panel.Left + panel.Width * 0.5), CInt(panel.Bottom - panel.Height * 0.25))
        Assert.Equal(Color.Red.ToArgb(), PixelAt(cross).ToArgb())
        Click("Button2")
        Assert.Equal("32,19 (50 ,25 )", Text)
        Assert.Equal(Color.Black.ToArgb(), PixelAt(cross).ToArgb())
        AssertStoppedAndClosed()
    End Sub

    Private Function PixelAt(point As Point) As Color
        Using picture As New Bitmap(Form.Width, Form.Height)
            ' Mono draws the client area, without the window's frame, at the bitmap's origin.
            Form.DrawToBitmap(picture, New Rectangle(Point.Empty, Form.Size))
            Return picture.GetPixel(point.X, point.Y)
        End Using
    End Function

End Class

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the real Form1 under Xvfb through the serial stand-in: run under stubs/serial.sh, which
' links ./COM1 and ./DEVICE in one folder and puts device.py on the PATH.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As Form1

    Public Sub New()
        ' The directory is set before Form1 is built, because the start test expects the form to
        ' list COM1, which the stub links into that folder.
        Environment.CurrentDirectory = IO.Path.GetDirectoryName(Environment.GetEnvironmentVariable("SERIAL_DEVICE"))
        form = New Form1()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance of this class for each test and calls Dispose afterwards, so
        ' every test gets a fresh form with an empty canvas.
        form.Close()
    End Sub

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' This searches nested controls too. It throws if no control has that name, and CType
        ' throws if the control is of another type.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Function Pixel(ByVal x As Integer, ByVal y As Integer) As Integer
        ' An all-zero ARGB value means nothing was painted there, so any drawn colour reads as
        ' non-zero.
        Return CType(Find(Of PictureBox)("PictureBox1").BackgroundImage, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    ' How many pixels of the canvas in [x1, x2) by [y1, y2) are not transparent.
    Private Function Drawn(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Integer
        Dim count = 0
        ' Each bound is exclusive, so Drawn(400, 300, 440, 340) checks 40 by 40 pixels, and an
        ' empty range returns 0.
        For x = x1 To x2 - 1
            For y = y1 To y2 - 1
                If Pixel(x, y) <> 0 Then count += 1
            Next
        Next
        Return count
    End Function

    Private Sub Connect()
        Find(Of Button)("Button1").PerformClick()
        ' The buttons swapping their enabled state is the sign that the port opened.
        Assert.False(Find(Of Button)("Button1").Enabled)
        Assert.True(Find(Of Button)("Button2").Enabled)
    End Sub

    ' Sends one frame from the device side while the form's timer runs, and long enough after for
    ' it to read the rest.
    Private Sub Send(ByVal frame As String)
        ' UseShellExecute False starts the script directly, and the script is found on the PATH.
        Using device = Process.Start(New ProcessStartInfo("device.py", frame) With {.UseShellExecute = False})
            ' MaxValue marks "device still running". Once the device exits, the deadline is set
            ' 300 ms ahead. If it never exits, this loop never ends.
            Dim until = DateTime.MaxValue
            Do While DateTime.Now < until
                If until = DateTime.MaxValue AndAlso device.HasExited Then until = DateTime.Now.AddMilliseconds(300)
                ' Pumping messages lets the form's timer tick while the test thread waits. The
                ' Sleep keeps the loop from spinning.
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            Loop
        End Using
    End Sub

    <Fact>
    Public Sub StartListsTheFoundPortAt9600WithDisconnectDisabled()
        Assert.Equal("COM1", Find(Of ComboBox)("ComboBox1").Text)
        Assert.Equal("9600", Find(Of ComboBox)("ComboBox2").Text)
        Assert.True(Find(Of Button)("Button1").Enabled)
        Assert.False(Find(Of Button)("Button2").Enabled)
    End Sub

    <Fact>
    Public Sub ConnectOpensThePortAndATgrFrameIsDrawn()
        Connect()
        Send("tgr 4 2 10 20 200 20")
        Assert.Equal(Color.Red.ToArgb(), Pixel(100, 20))
    End Sub

    <Fact>
    Public Sub TgrCommandsDrawAbove255InTheirColour()
        Connect()
        ' The canvas keeps earlier frames between sends. Here colour codes 6, 5, 3, 2 and 8 come
        ' out blue, green, orange, red and gray.
        Send("tgr 1 6 300 300 200 100")
        Assert.Equal(Color.Blue.ToArgb(), Pixel(300, 350))
        Assert.Equal(0, Pixel(400, 350))
        Send("tgr 2 5 600 260 100 100")
        Assert.Equal(Color.Green.ToArgb(), Pixel(650, 310))
        Send("tgr 3 3 260 420 50 50")
        Assert.Equal(Color.Orange.ToArgb(), Pixel(285, 445))
        Send("tgr 4 2 260 280 700 280")
        Assert.Equal(Color.Red.ToArgb(), Pixel(500, 280))
        Send("tgr 5 8 700 450 0 0")
        Assert.Equal(Color.Gray.ToArgb(), Pixel(700, 450))
    End Sub

    <Fact>
    Public Sub TgrColourAbove9DrawsNothingAndTheNextFrameStillDraws()
        Connect()
        Send("tgr 5 10 300 300 0 0")
        Assert.Equal(0, Pixel(300, 300))
        ' The same spot turning red shows that the rejected frame did not stop later reads.
        Send("tgr 5 2 300 300 0 0")
        Assert.Equal(Color.Red.ToArgb(), Pixel(300, 300))
    End Sub

    <Fact>
    Public Sub PenFrameWidensTheNextLine()
        Connect()
        Send("pen 5")
        Send("tgr 4 0 260 300 700 300")
        ' Colour 0 draws black. A point 2 pixels off the line at y=300 is only covered once the
        ' pen is widened.
        Assert.Equal(Color.Black.ToArgb(), Pixel(500, 302))
    End Sub

    <Fact>
    Public Sub TxtFrameDrawsTextAtItsPosition()
        Connect()
        Send("txt HelloHelloHello 400 300")
        ' The area above and left of the text position stays blank, while a 40 by 40 box at the
        ' position has ink.
        Assert.Equal(0, Drawn(0, 0, 400, 300))
        Assert.NotEqual(0, Drawn(400, 300, 440, 340))
    End Sub

    <Fact>
    Public Sub EraseFrameAndEraseButtonClearTheCanvas()
        Connect()
        Send("tgr 3 2 300 300 20 20")
        Send("erase")
        Assert.Equal(0, Pixel(310, 310))
        ' Redrawing after the erase shows the canvas still accepts drawing before the button
        ' clears it.
        Send("tgr 3 2 300 300 20 20")
        Assert.NotEqual(0, Pixel(310, 310))
        Find(Of Button)("Button3").PerformClick()
        Assert.Equal(0, Pixel(310, 310))
    End Sub

    ' Disconnect's Yes runs _port_close behind a modal MsgBox, so the test calls it directly.
    <Fact>
    Public Sub CloseAfterDisconnectClosesThePortAndConnectWorksAgain()
        Connect()
        Send("tgr 5 2 300 300 0 0")
        ' GetMethod returns Nothing if the method is renamed, which makes this line throw. Passing
        ' Nothing calls it with no arguments.
        GetType(Form1).GetMethod("_port_close", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
        Assert.True(Find(Of Button)("Button1").Enabled)
        Assert.False(Find(Of Button)("Button2").Enabled)
        Connect()
        Send("tgr 5 6 310 310 0 0")
        Assert.Equal(Color.Blue.ToArgb(), Pixel(310, 310))
    End Sub
End Class

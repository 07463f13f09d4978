Partial Public Class Form1

    Dim x1, x2, y1, y2 As Integer
    Dim gfx As Integer
    Dim clr, pensize As Integer
    Dim workImage As New Bitmap(800, 500)
    Dim canvas As Graphics
    Dim MyPen As New Pen(Color.Black)

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Default pen size
        pensize = 1

        'initialize the seial port
        Using sp As New IO.Ports.SerialPort

            'look for the ports COM1 to COM10
            For i As Integer = 1 To 10
                ' Only COM1 to COM10 are probed; a port that is missing or already in use fails
                ' Open and is left out of the list.
                sp.PortName = "COM" & i.ToString
                Try
                    sp.Open()
                    sp.Close()
                    ComboBox1.Items.Add(sp.PortName)
                Catch ex As Exception
                    'only use the ports the software can find
                End Try
            Next

        End Using

        If _port.IsOpen = False Then
            'if the serial port is not open going to select the id in the combo box for you !!!
            Button2.Enabled = False
            If ComboBox1.Items.Count > 0 Then
                ComboBox1.Text = CStr(ComboBox1.Items(0))
            End If
            ' The designer fills four rates, so item 0 is "9600".
            ComboBox2.Text = CStr(ComboBox2.Items(0))
        Else
            'if the serial port is open ..spet connect ..get out of here !!!
            Button1.Enabled = False
            ComboBox1.Text = _port.PortName
            ComboBox2.Text = CStr(_port.BaudRate)

        End If

        'Draw image on screen as bitmap
        PictureBox1.BackgroundImage = workImage

    End Sub

    'This function takes the coordinates and color and draws a pixel at the  
    'coordinates specificed in the color specifcied.  

    Private Sub Set_Pixel(ByVal x1 As Integer, ByVal y1 As Integer, ByVal c As System.Drawing.Color)


        ' SetPixel throws outside 0..799 and 0..499; the Catch in Timer1_Tick absorbs it.
        workImage.SetPixel(x1, y1, c)
        PictureBox1.Invalidate()

    End Sub

    'This function is used to draw lines from (x1,y1) to (x2,y2) with color 'c'  
    Private Sub dLine(ByVal c As System.Drawing.Color, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        ' The old pen is disposed before it is replaced, so each draw leaves no pen behind.
        MyPen.Dispose()
        MyPen = New Pen(c, pensize)


        canvas = Graphics.FromImage(workImage)
        canvas.DrawLine(MyPen, x1, y1, x2, y2)
        canvas.Dispose()
        PictureBox1.Invalidate()

    End Sub

    'This function us used to draw a hollow ellipse from (x1,y1) to (x2,y2) with color 'c'  
    Private Sub dElipse(ByVal c As System.Drawing.Color, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        MyPen.Dispose()
        MyPen = New Pen(c, pensize)

        canvas = Graphics.FromImage(workImage)
        ' DrawEllipse takes x, y, width and height, so x2 and y2 act as the size, not the far
        ' corner.
        canvas.DrawEllipse(MyPen, x1, y1, x2, y2)
        canvas.Dispose()
        PictureBox1.Invalidate()


    End Sub


    'This function us used to draw a Solid ellipse from (x1,y1) to (x2,y2) with color 'c'  
    Private Sub dSolidElipse(ByVal c As System.Drawing.Color, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        Dim Mybrush As New System.Drawing.SolidBrush(c)

        canvas = Graphics.FromImage(workImage)
        ' The Rectangle also reads x2 and y2 as width and height.
        canvas.FillEllipse(Mybrush, New Rectangle(x1, y1, x2, y2))
        canvas.Dispose()
        Mybrush.Dispose()
        PictureBox1.Invalidate()

    End Sub


    'This function us used to draw a Solind Rectangle from (x1,y1) to (x2,y2) with color 'c
    Private Sub dSolidRectangle(ByVal c As System.Drawing.Color, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        Dim Mybrush As New System.Drawing.SolidBrush(c)

        canvas = Graphics.FromImage(workImage)
        canvas.FillRectangle(Mybrush, New Rectangle(x1, y1, x2, y2))
        canvas.Dispose()
        Mybrush.Dispose()
        PictureBox1.Invalidate()


    End Sub

    Private Function Pen_color(ByVal a As Integer)

        Dim colors() As Color = {Color.Black, Color.Brown, Color.Red, Color.Orange, Color.Yellow, Color.Green, Color.Blue, Color.Violet, Color.Gray, Color.White, Color.Transparent}
        MyPen.Dispose()

        MyPen = New Pen(colors(a))

        Return colors(a)

    End Function


    Private Sub dErase()

        'Example SIZE,COLOR,X1,Y1, X2,Y2
        'SIZE  0A (10)         2
        'COLOR 10 (16)         5 
        'X1    0000 (0)        2 
        'Y1    08C0 (2240)     2 
        'X2    0320 (800)      2 
        'Y2    01E0 (400)      2 
        Dim myBrush As New System.Drawing.SolidBrush(PictureBox1.BackColor)
        canvas = Graphics.FromImage(workImage)
        ' The picture box is 800x500, the same as workImage, so this covers the whole bitmap.
        canvas.FillRectangle(myBrush, New Rectangle(0, 0, PictureBox1.Width, PictureBox1.Height))
        canvas.Dispose()
        myBrush.Dispose()
        workImage.MakeTransparent()
        PictureBox1.Invalidate()


    End Sub

    Private Sub dText(ByVal s As String, ByVal x As Integer, ByVal y As Integer)

        Dim myBrush = New System.Drawing.SolidBrush(Color.Blue)
        Dim txtFont = New Font("Arial", 24, FontStyle.Bold Or FontStyle.Italic)

        canvas = Graphics.FromImage(workImage)
        canvas.DrawString(s, txtFont, myBrush, x, y)
        canvas.Dispose()
        txtFont.Dispose()
        myBrush.Dispose()
        PictureBox1.Invalidate()

    End Sub


    '///////////////////////////////////////////////////////////////////////////////////////////////'
    '//////////////////////////////Command to set the color of the screen///////////////////////////'
    '///////////////////////////////////////////////////////////////////////////////////////////////'
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        'Done the next line code to show if only we click on the picturebox component  
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The new colour shows only where workImage is still transparent.
            PictureBox1.BackColor = ColorDialog1.Color
        End If

    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        dErase()
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////////////////'
    '/////////////////////////////Code that open the serial port to //////////////////////////////////////////'
    '/////////////////////////////////recieve date/ binary form//////////////////////////////////////////////'
    '////////////////////////////////////////////////////////////////////////////////////////////////////////'
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'there are no two pos. if one of them empty we have to select baud rate or port name ..this is logical
        If Not ComboBox1.SelectedItem Is Nothing And Not ComboBox2.SelectedItem Is Nothing Then
            'code for open port
            If _port.IsOpen = False Then
                Try
                    _port.BaudRate = CInt(ComboBox2.SelectedItem)
                    _port.PortName = CStr(ComboBox1.SelectedItem)
                    _port.Open()
                    ' Clears any break left set by a cancelled disconnect.
                    _port.BreakState = False
                    'if no error occur and the port open disable the open butten 
                    Button1.Enabled = False
                    Button2.Enabled = True
                Catch ex As Exception
                    MsgBox("Error trying to open the port", MsgBoxStyle.Critical)
                End Try
            End If
        Else
            MsgBox("Select a Port and BaudRate", MsgBoxStyle.Information)
        End If

    End Sub

    'Procedure to close the serial port
    Private Sub _port_close()

        If _port.IsOpen = True Then
            ' Buffered input is discarded so nothing stale is waiting after a reconnect.
            _port.DiscardInBuffer()
            _port.Close()
            Button1.Enabled = True
            Button2.Enabled = False
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If _port.IsOpen = True Then
            ' Holds the line in break while the prompt is up; choosing No releases it again.
            _port.BreakState = True 'if we don't we need to asure this that we go deeper in the  
            If MsgBox("Are you sure you want to close the connection", vbYesNo) = vbYes Then
                _port_close()
            Else 'if we want to open the serial port again from the menu
                _port.BreakState = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread every 10 ms, so each Sleep also stalls the form.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ftype As String = ""
        ' bytes(10) has 11 elements; at most 10 are filled.
        Dim bytes(10) As Byte

        Dim txt As String = ""

        ' Lines are read only once a frame has begun to arrive, and each gets up to 500 ms to
        ' arrive whole; a timeout throws and the empty Catch swallows it so the tick just ends.
        _port.ReadTimeout = 500

        Try

            ' The frame type is a whole line ("tgr", "pen", "txt" or "erase"); any other line is
            ' read and dropped.
            If _port.BytesToRead > 0 Then ftype = _port.ReadLine()
            If (ftype = "tgr") Then
                ' The pause gives the 10 payload bytes time to arrive, since Read returns only
                ' what is already buffered; bytes not read stay 0 because the array is new each
                ' tick.
                System.Threading.Thread.Sleep(25)
                _port.Read(bytes, 0, 10)
                decode(bytes)
            ElseIf (ftype = "pen") Then
                System.Threading.Thread.Sleep(5)
                _port.Read(bytes, 0, 1)
                ' One byte sets the pen width, 0 to 255, used by later lines and hollow ellipses.
                pensize = bytes(0)
            ElseIf (ftype = "txt") Then
                txt = _port.ReadLine()
                System.Threading.Thread.Sleep(25)
                _port.Read(bytes, 0, 4)
                ' Text position is two little-endian 16-bit values: bytes 0x20,0x03,0xF4,0x01 give
                ' x1 = 3*256+32 = 800 and y1 = 1*256+244 = 500.
                x1 = (CInt(bytes(1)) << 8) + (bytes(0))
                y1 = (CInt(bytes(3)) << 8) + (bytes(2))

                dText(txt, x1, y1)
            ElseIf (ftype = "erase") Then
                dErase()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub decode(ByVal b() As Byte)


        ' b(1) must be 0 to 9; a larger value throws, the Catch in Timer1_Tick drops the whole
        ' command and nothing is drawn.
        Dim colors() As Color = {Color.Black, Color.Brown, Color.Red, Color.Orange, Color.Yellow, Color.Green, Color.Blue, Color.Violet, Color.Gray, Color.White}

        'convert bytes into appropriate color
        Dim clr As Color = colors(b(1))

        'get the coordinates from the high and low bytes. b(0) is the command - The first byte received off the wire
        x1 = (CInt(b(3)) << 8) + (b(2))
        ' Coordinates are little-endian pairs after the command and colour bytes: b(2)=0x2C,
        ' b(3)=0x01 gives x1 = 1*256+44 = 300.
        y1 = (CInt(b(5)) << 8) + (b(4))
        x2 = (CInt(b(7)) << 8) + (b(6))
        y2 = (CInt(b(9)) << 8) + (b(8))

        ' b(0) = the command
        ' b(1) = the color. 
        ' b((2,3,4,5,6,7,8,9) = x1,y1,x2,y2 --> low bytes sent first) 
        Select Case b(0)
            Case 1                      ' 1 = elipse
                dElipse(clr, x1, y1, x2, y2)
            Case 2                      ' 2 = solid elipse/ circle
                dSolidElipse(clr, x1, y1, x2, y2)
            Case 3                      ' 3 = filled rectangle
                dSolidRectangle(clr, x1, y1, x2, y2)
            Case 4                      ' 4 = line
                dLine(clr, x1, y1, x2, y2)
            Case 5                      ' 5 = pixels
                Set_Pixel(x1, y1, clr)
        End Select

    End Sub

End Class

' Sends a request frame over the serial port and shows the device's reply, in five near-identical
' routines that share the RS232 port, the entry box TextBox550, the output box TextBox548 and
' Timer1. Each one stops Timer1 and builds a frame from the entered text plus a fixed tail. It
' checks the frame with RightMsg, adds a checksum through CRC.GetCRC, reopens the port with fresh
' settings and writes the frame. It then gathers the reply until a short pause finds nothing
' pending and verifies it with CRC.CheckCRC. BR961, BR962 and BR963 fix the rate at 9600 and, on a
' good reply, stop Timer2 and select ComboBox113's first item. ReadPulseCount and ReadAdd take
' their rate from ComboBox113, so a good reply in a 9600 routine changes the rate they use next;
' they also drive the PictureBox1/Label21 status and the count, counts, ercrc, lost and other
' tallies.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every path that opens the port leaves it closed again: the normal path closes it after
    ''' showing the reply, and each catch closes it before reporting.
    ''' </summary>
    Private Sub BR961()
        ' Timer1 is stopped on entry and restarted only once the frame passes the check, so a
        ' refused frame leaves it stopped.
        Timer1.Stop()
        ' Three elements, indices 0 to 2, handed whole to CheckCRC; only indices 0 and 1 are read
        ' back afterwards.
        Dim replyCRC(2) As Byte
        ' The entered text leads the frame and the fixed fields follow. With "1" entered, fields is
        ' {"1","3","0","0","0","2"} and fieldCount is 6. An empty box still yields six items, the
        ' first one "".
        Dim fields As String() = Split(TextBox550.Text + ",3,0,0,0,2", ",")
        ' OrElse keeps RightMsg from being called when Split returns a single item; whichever test
        ' fails, nothing is sent and the port is left as it was.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            ' Restarted before the send, so Timer1 runs through the blocking reads below.
            Timer1.Start()
            Dim fieldCount As Integer = fields.Length
            ' This holds fieldCount+2 bytes: the fieldCount fields fill indices 0..fieldCount-1 and
            ' the last two stay free. GetCRC is given fieldCount, not the array length.
            Dim request As Byte() = New Byte(fieldCount + 1) {}

            Dim i As Integer
            For i = 0 To fields.Length - 1
                ' Each field converts implicitly to Byte. Text that is empty, non-numeric or
                ' outside 0–255 is refused by the check above, so the catch blocks and counters
                ' below never see it.
                request(i) = fields(i)
            Next
            ' Write below sends the whole request array, the fields plus the two trailing slots,
            ' so with six fields eight bytes go out and whatever GetCRC leaves in those slots
            ' becomes the frame's last two bytes.
            Me.CRC.GetCRC(request, fieldCount)
            ' Closed first because SerialPort refuses a PortName change while the port is open.
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                ' A name that is not a usable port makes Open throw, which ends in the "Other"
                ' branch.
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = 9600
                RS232.DataBits = 8
                RS232.Parity = Ports.Parity.None
                RS232.StopBits = Ports.StopBits.One
                ' ReadTimeout is in milliseconds; text that CInt cannot convert throws here,
                ' before Open, and shows "Other". A device that never answers makes the first Read
                ' throw TimeoutException after this long.
                RS232.ReadTimeout = CInt(ComboBox127.Text)
                RS232.Open()
                RS232.Write(request, 0, request.Length)
                ' bytesRead is reused: first the count Read returned, then the count still pending
                ' after the pause.
                Dim bytesRead As Integer = 0
                ' received is both the running reply length and the write offset for the next
                ' Read.
                Dim received As Integer = 0
                ' reply is new on every call, so bytes past received are zero.
                Dim reply(512) As Byte
                ' The loop has no exit test of its own; it ends only through Exit Do or an
                ' exception from Read.
                Do
                    ' Read blocks until at least one byte arrives or ReadTimeout passes, then
                    ' returns whatever is buffered, possibly part of a reply. Data lands at offset
                    ' received. Once received passes 483, offset plus 30 exceeds the 513-byte buffer
                    ' and Read throws, which lands in "Other".
                    bytesRead = RS232.Read(reply, received, 30)
                    received = received + bytesRead
                    If bytesRead > 0 Then
                        ' The delay lets the rest of a frame arrive before BytesToRead is checked.
                        ' The choice follows the rate set on the port. The reply ends only when a
                        ' pause finds nothing pending; otherwise the loop reads again.
                        If RS232.BaudRate <= 2400 Then
                            Me.CRC.TimeDelay(100)
                        Else
                            ' BaudRate is always 9600 here, so this 50 ms branch is the one taken;
                            ' at 8N1 a byte takes about 10 bits / 9600 ≈ 1.04 ms, so the pause
                            ' spans roughly 48 byte times.
                            Me.CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        ' A non-zero count means more is buffered; the loop goes back to Read,
                        ' which then returns at once without waiting for the timeout.
                        If bytesRead = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
                ' replyCRC(0) and replyCRC(1) are shown after the reply bytes in both outcomes.
                Dim crcOK As Boolean = Me.CRC.CheckCRC(reply, received, replyCRC)
                ' Cleared so each call shows only its own result.
                TextBox548.Text = ""
                ' On a pass the bytes come out in decimal, each followed by a comma, then the two
                ' check bytes in brackets and the verdict last: reply 1,3,2 with check bytes 10,20
                ' gives "1,3,2,(10),(20)(Right CRC)".
                If crcOK = True Then
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text & "(Right CRC)"
                    Timer2.Stop()    '停止计时
                    ' ReadPulseCount and ReadAdd take their baud rate from ComboBox113.Text, so
                    ' this choice sets the rate they use on their next call.
                    ComboBox113.SelectedIndex = 0
                Else
                    ' On a fail the text turns red and the verdict comes first, the reverse order
                    ' of the pass branch: "(ERROR CRC)1,3,2,(10),(20)".
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                End If
                ' This close is skipped when anything above it throws, which is why each catch
                ' closes the port itself.
                RS232.Close()
            Catch ex As System.TimeoutException
                ' A Read that outlasts ReadTimeout lands here; bytes already gathered are dropped
                ' and only the message is shown.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Read Timeout"


            Catch ex As Exception
                ' Catches everything else: a timeout text CInt cannot convert, a port that cannot
                ' open, a failed write, or a Read whose offset runs past the buffer.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Other"

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Repeats BR961 step for step, with the same fixed rate and tail, so for the same entered text
    ''' and device it sends the same bytes and shows the same result.
    ''' </summary>
    Private Sub BR962()
        Timer1.Stop()
        Dim replyCRC(2) As Byte
        Dim fields As String() = Split(TextBox550.Text + ",3,0,0,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            Dim fieldCount As Integer = fields.Length
            Dim request As Byte() = New Byte(fieldCount + 1) {}

            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next
            Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = 9600
                RS232.DataBits = 8
                RS232.Parity = Ports.Parity.None
                RS232.StopBits = Ports.StopBits.One
                RS232.ReadTimeout = CInt(ComboBox127.Text)
                RS232.Open()
                RS232.Write(request, 0, request.Length)
                Dim bytesRead As Integer = 0
                Dim received As Integer = 0
                Dim reply(512) As Byte
                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received = received + bytesRead
                    If bytesRead > 0 Then
                        If RS232.BaudRate <= 2400 Then
                            Me.CRC.TimeDelay(100)
                        Else
                            Me.CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
                ' CheckCRC is given received, the number of bytes actually read, not the 513-byte
                ' buffer length.
                Dim crcOK As Boolean = Me.CRC.CheckCRC(reply, received, replyCRC)
                TextBox548.Text = ""
                If crcOK = True Then
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text & "(Right CRC)"
                    ' Only the fixed-rate routines stop Timer2; ReadPulseCount and ReadAdd leave
                    ' it untouched.
                    Timer2.Stop()    '停止计时
                    ComboBox113.SelectedIndex = 0
                Else
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                End If
                RS232.Close()
            Catch ex As System.TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Read Timeout"


            Catch ex As Exception
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Other"

            End Try
        End If

    End Sub

    ''' <summary>
    ''' A third copy of BR961 with nothing changed; callers get the same frame, rate and output from
    ''' any of the three.
    ''' </summary>
    Private Sub BR963()
        Timer1.Stop()
        Dim replyCRC(2) As Byte
        Dim fields As String() = Split(TextBox550.Text + ",3,0,0,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            Dim fieldCount As Integer = fields.Length
            Dim request As Byte() = New Byte(fieldCount + 1) {}

            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next
            Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = 9600
                RS232.DataBits = 8
                RS232.Parity = Ports.Parity.None
                RS232.StopBits = Ports.StopBits.One
                RS232.ReadTimeout = CInt(ComboBox127.Text)
                RS232.Open()
                RS232.Write(request, 0, request.Length)
                Dim bytesRead As Integer = 0
                Dim received As Integer = 0
                Dim reply(512) As Byte
                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received = received + bytesRead
                    If bytesRead > 0 Then
                        If RS232.BaudRate <= 2400 Then
                            Me.CRC.TimeDelay(100)
                        Else
                            Me.CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
                ' A reply cut short by a later exception never reaches this check, because Read
                ' throws before the loop can exit.
                Dim crcOK As Boolean = Me.CRC.CheckCRC(reply, received, replyCRC)
                TextBox548.Text = ""
                If crcOK = True Then
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text & "(Right CRC)"
                    Timer2.Stop()    '停止计时
                    ComboBox113.SelectedIndex = 0
                Else
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                End If
                RS232.Close()
            Catch ex As System.TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Read Timeout"


            Catch ex As Exception
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Other"

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Polls at the rate chosen in ComboBox113 and, on a good reply, shows in TextBox551 a value
    ''' built from reply(3) to reply(6); each sent frame also updates the PictureBox1/Label21 status
    ''' and a tally.
    ''' </summary>
    Private Sub ReadPulseCount()
        Timer1.Stop()
        ' This is raised before any conversion or send. A frame refused by the check below counts
        ' here but in no other counter.
        count = count + 1
        Dim replyCRC(2) As Byte
        Dim fields As String() = Split(TextBox550.Text + ",3,0,0,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            Dim fieldCount As Integer = fields.Length
            Dim request As Byte() = New Byte(fieldCount + 1) {}

            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next
            Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                ' ComboBox113.Text converts implicitly to Integer; text that does not convert, or
                ' a rate the port rejects, throws into "Other" before Open.
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Ports.Parity.None
                RS232.StopBits = Ports.StopBits.One
                RS232.ReadTimeout = CInt(ComboBox127.Text)
                RS232.Open()
                RS232.Write(request, 0, request.Length)
                Dim bytesRead As Integer = 0
                Dim received As Integer = 0
                Dim reply(512) As Byte
                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received = received + bytesRead
                    If bytesRead > 0 Then
                        ' The combo text is compared as a number, not as a string: "1200" gives
                        ' the 100 ms pause and "9600" the 50 ms one. At 1200 baud a byte takes
                        ' about 8.3 ms, so 100 ms spans about 12 byte times.
                        If ComboBox113.Text <= 2400 Then
                            Me.CRC.TimeDelay(100)
                        Else
                            Me.CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
                Dim crcOK As Boolean = Me.CRC.CheckCRC(reply, received, replyCRC)
                TextBox548.Text = ""
                If crcOK = True Then
                    ' Green and "Communicating!" mark a reply that passed the checksum; each
                    ' failure branch below sets both to red with "Device Communication failed!".
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text & "(Right CRC)"
                    ' counts, ercrc, lost and other split sent frames by outcome: checksum pass,
                    ' checksum fail, read timeout and any other exception.
                    counts = counts + 1
                    ' The high word is reply(5),reply(6) and the low word is reply(3),reply(4).
                    ' Bytes 3..6 = 18,52,0,1 give 18*256+52+0+65536 = 70196. Double literals keep
                    ' reply(5)*16777216 from overflowing Integer, since 255*16777216 is above
                    ' Int32.MaxValue. A short reply that passes the checksum reads the zeros left in
                    ' reply.
                    TextBox551.Text = (reply(3) * 256.0 + reply(4) + reply(5) * 16777216.0 + reply(6) * 65536.0) * 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1
                End If
                RS232.Close()
            Catch ex As System.TimeoutException
                ' Unlike the checksum-fail branch, no reply bytes are shown; TextBox548 holds only
                ' the timeout message.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text = TextBox548.Text & "Read Timeout"
                lost = lost + 1

            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                Label21.BackColor = Color.Red
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Other"
                other = other + 1
            End Try
        End If

    End Sub
    ''' <summary>
    ''' ReadAdd differs from ReadPulseCount only in the appended fields and in showing the single
    ''' byte reply(3) in TextBox2.
    ''' </summary>
    Private Sub ReadAdd()
        Timer1.Stop()
        count = count + 1
        Dim replyCRC(2) As Byte
        ' Only the fixed tail differs from ReadPulseCount: with "1" entered the fields are
        ' 1,3,0,210,0,1, six items, so eight bytes are sent once the two checksum slots are added.
        Dim fields As String() = Split(TextBox550.Text + ",3,0,210,0,1", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            Dim fieldCount As Integer = fields.Length
            Dim request As Byte() = New Byte(fieldCount + 1) {}

            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next
            Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Ports.Parity.None
                RS232.StopBits = Ports.StopBits.One
                RS232.ReadTimeout = CInt(ComboBox127.Text)
                RS232.Open()
                RS232.Write(request, 0, request.Length)
                Dim bytesRead As Integer = 0
                Dim received As Integer = 0
                Dim reply(512) As Byte
                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received = received + bytesRead
                    If bytesRead > 0 Then
                        ' The same numeric comparison as in ReadPulseCount picks the pause from
                        ' the rate text.
                        If ComboBox113.Text <= 2400 Then
                            Me.CRC.TimeDelay(100)
                        Else
                            Me.CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
                Dim crcOK As Boolean = Me.CRC.CheckCRC(reply, received, replyCRC)
                TextBox548.Text = ""
                If crcOK = True Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text & "(Right CRC)"
                    ' ReadAdd raises the same counters as ReadPulseCount, so the tallies combine
                    ' outcomes from both routines.
                    counts = counts + 1
                    ' Shows reply(3) alone in decimal, 0 to 255; the rest of the payload appears
                    ' only in the byte list in TextBox548.
                    TextBox2.Text = reply(3)
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","

                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1
                End If
                RS232.Close()
            Catch ex As System.TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                Label21.BackColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Read Timeout"
                lost = lost + 1

            Catch ex As Exception
                ' Sets the same red status as the other failure branches, only in a different
                ' order.
                PictureBox1.BackColor = Color.Red
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "Other"
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                other = other + 1
            End Try
        End If

    End Sub


End Class

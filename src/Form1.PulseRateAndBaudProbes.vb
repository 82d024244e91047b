' This code runs request and reply exchanges with a device on a serial port. Each exchange joins
' the comma-separated decimal fields in TextBox550 with a fixed tail, then builds a byte frame and
' passes it to CRC.GetCRC. It opens the port, writes the frame, collects the reply in timed chunks
' and checks it with CRC.CheckCRC. The result is written to TextBox548. AMR130Rrate is the
' exchange used by the open, write and close helpers, and it tallies outcomes in count, counts,
' ercrc, lost and other. BR121, BR122, BR123 and BR241 repeat the exchange at a fixed 1200 or 2400
' baud, and on a CRC match they stop Timer2 and pick a ComboBox113 entry for later AMR130Rrate
' calls.
Imports System.IO.Ports


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Open and Close send the same five tail fields except the fourth, which is 0 here and 255 in
    ''' AMR130RrateClose. Both go through AMR130Rrate, so they share its port settings, counters and
    ''' display.
    ''' </summary>
    Private Sub AMR130RrateOpen()
        AMR130Rrate(",5,0,56,0,0")
    End Sub

    ''' <summary>
    ''' Writes the Pulse Rate in ComboBox3 as 16 bits, high byte first, the way ReadRate reads it
    ''' back. Both timers are stopped for the call, as in AMR130WrAdd. A rate that is not a number
    ''' or does not fit 16 bits is refused, and Timer2 then stays stopped, ending the steps.
    ''' </summary>
    Private Sub AMR130RrateWrite()
        Timer2.Stop()
        Dim rate As String = ComboBox3.Text
        ' With 1200 in ComboBox3, 1200 \ 256 gives 4 and 1200 Mod 256 gives 176, so the tail ends
        ' in ",4,176". Text that IsNumeric rejects is passed on unchanged, and RightMsg in
        ' AMR130Rrate judges it there.
        If IsNumeric(rate) Then rate = (rate \ 256) & "," & (rate Mod 256)
        AMR130Rrate(",16,0,56,0,1,2," & rate)
        ' Only the rate fields are checked here, not the outcome of the exchange. Timer2 therefore
        ' restarts after a timeout or CRC error as well as after a good reply.
        If RightMsg(Split(rate, ",")) Then Timer2.Start()
    End Sub

    Private Sub AMR130RrateClose()
        AMR130Rrate(",5,0,56,255,0")
    End Sub

    ''' <summary>
    ''' Sends the address fields followed by tail, reads one reply and reports it on Button2 and the
    ''' counters.
    ''' </summary>
    Private Sub AMR130Rrate(ByVal tail As String)
        ' Timer1 is stopped before validation and restarted only after the fields pass, so refused
        ' input leaves it stopped. count rises on every call, refused ones included. counts,
        ' ercrc, lost and other each tally one outcome of a request that was sent, so count can
        ' exceed their sum.
        Timer1.Stop()
        count += 1
        Dim fields() As String
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        ' Every tail shown starts with a comma, so the split joins the TextBox550 fields and the
        ' tail into one list. For example, "1" plus ",5,0,56,0,0" gives six fields.
        fields = Split(TextBox550.Text + tail, ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        ' Timer1 is restarted before the port work, so it is running during the blocking reads
        ' that follow.
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        ' The array has fieldCount + 2 slots, and all of them are written, so the frame is the
        ' fields plus two trailing bytes.
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            ' The implicit String-to-Byte conversion cannot throw here: the check above refuses text
            ' or values above 255, and such input is not counted in other.
            request(i) = fields(i)
        Next
        ' GetCRC is called with fieldCount as the data length before the port is touched. Write
        ' then sends all request.Length bytes, which is fieldCount + 2.
        Me.CRC.GetCRC(request, fieldCount)
        ' PortName cannot be changed while a SerialPort is open, so a port left open by an earlier
        ' exchange is closed before the settings are applied.
        If RS232.IsOpen Then RS232.Close()
        Try
            RS232.PortName = ComboBox114.Text
            ' BaudRate and ReadTimeout take the combo box text by implicit conversion, with
            ' ReadTimeout in milliseconds. Text that is not a number throws here and ends in the
            ' Other branch, and so does a port that cannot be opened.
            RS232.BaudRate = ComboBox113.Text
            RS232.DataBits = 8
            RS232.Parity = Parity.None
            RS232.StopBits = StopBits.One
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            Dim bytesRead, received As Integer
            bytesRead = 0
            received = 0
            Do
                ' Each Read blocks until at least one byte arrives, storing up to 30 bytes at
                ' offset received. If ReadTimeout passes first it throws TimeoutException, so a
                ' silent device ends in the Read Timeout branch. Once received exceeds 483, offset
                ' plus 30 passes the 513-byte buffer and Read throws, which lands in the Other
                ' branch.
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' After each chunk the loop pauses so the rest of the frame can arrive. With 8
                    ' data bits, no parity and one stop bit, each byte is 10 bits, about 4.2 ms at
                    ' 2400 baud, so a 100 ms pause covers roughly 24 byte times. If nothing is
                    ' waiting after the pause, the reply is taken as complete.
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
            Dim crcOK As Boolean
            ' A True result leads to the Right CRC branch. Only replyCRC(0) and replyCRC(1) are
            ' shown.
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            ' TextBox548 is cleared once here. Each branch then lists the reply as decimal bytes
            ' followed by commas, then the first two bytes of replyCRC in parentheses.
            TextBox548.Text = ""
            If crcOK Then
                'Good to include CRC in data
                Button2.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text += "(Right CRC)"
                ' Good replies add to counts, bad CRCs to ercrc, timeouts to lost and every other
                ' exception to other. Button2's colour shows only the latest outcome.
                counts += 1
            Else
                Button2.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                ' In this branch the marker comes before the bytes, while in the Right CRC branch
                ' it is appended after them.
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                ercrc += 1
            End If
            RS232.Close()
        Catch ex As TimeoutException
            ' The Close after the display code is skipped when an exception is thrown, so each
            ' catch closes the port itself.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            Button2.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
            lost = lost + 1
        Catch ex As Exception
            Button2.BackColor = Color.Red
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
            other = other + 1
        End Try
    End Sub


    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so no tick can run before this handler has set
    ''' the 900 ms interval, FUN to 6 and seq to 0.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Timer2.Start()
        Timer2.Interval = 900
        FUN = 6
        seq = 0
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' Sends the tail ",3,0,0,0,2" at a fixed 1200 baud, ignoring ComboBox113. Unlike AMR130Rrate,
    ''' it touches neither Button2 nor any of the counters.
    ''' </summary>
    Private Sub BR121()
        Timer1.Stop()
        Dim fields() As String
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        fields = Split(TextBox550.Text & ",3,0,0,0,2", ",")
        ' As in AMR130Rrate, refused input returns with Timer1 stopped and Timer2 left as it was.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then RS232.Close()
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = 1200
            RS232.DataBits = 8
            RS232.Parity = Parity.None
            RS232.StopBits = StopBits.One
            RS232.ReadTimeout = ComboBox127.Text

            RS232.Open()
            RS232.Write(request, 0, request.Length)
            Dim bytesRead, received As Integer
            bytesRead = 0
            received = 0
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' With the rate fixed at 1200 this test always holds, so each chunk is
                    ' followed by the 100 ms pause.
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
            Dim crcOK As Boolean
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                'Good to include CRC in data
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text += "(Right CRC)"
                ' Timer2 is stopped only on a CRC match, and after a bad CRC, a timeout or another
                ' error it keeps running. Selecting entry 3 of ComboBox113 changes the text
                ' AMR130Rrate reads as its baud rate, so later exchanges use the rate that matched
                ' here.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 3
            Else
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
            End If
            RS232.Close()
        Catch ex As TimeoutException
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
        Catch ex As Exception
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
        End Try
    End Sub
    ''' <summary>
    ''' Repeats BR121 step for step, with the same 1200 baud, the same tail and the same ComboBox113
    ''' entry chosen on a match.
    ''' </summary>
    Private Sub BR122()
        Timer1.Stop()
        Dim fields() As String
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        fields = Split(TextBox550.Text & ",3,0,0,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then RS232.Close()
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = 1200
            RS232.DataBits = 8
            RS232.Parity = Parity.None
            RS232.StopBits = StopBits.One
            RS232.ReadTimeout = ComboBox127.Text

            RS232.Open()
            RS232.Write(request, 0, request.Length)
            Dim bytesRead, received As Integer
            bytesRead = 0
            received = 0
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' The port is fixed at 1200 baud, so the pause is always 100 ms.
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
            Dim crcOK As Boolean
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                'Good to include CRC in data
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text += "(Right CRC)"
                ' As in BR121, a match stops Timer2 and selects entry 3, while any failure leaves
                ' Timer2 running and the combo box unchanged.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 3
            Else
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
            End If
            RS232.Close()
        Catch ex As TimeoutException
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
        Catch ex As Exception
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
        End Try
    End Sub
    ''' <summary>
    ''' Repeats BR121 step for step, with the same 1200 baud, the same tail and the same ComboBox113
    ''' entry chosen on a match.
    ''' </summary>
    Private Sub BR123()
        Timer1.Stop()
        Dim fields() As String
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        fields = Split(TextBox550.Text & ",3,0,0,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then RS232.Close()
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = 1200
            RS232.DataBits = 8
            RS232.Parity = Parity.None
            RS232.StopBits = StopBits.One
            RS232.ReadTimeout = ComboBox127.Text

            RS232.Open()
            RS232.Write(request, 0, request.Length)
            Dim bytesRead, received As Integer
            bytesRead = 0
            received = 0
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
            Dim crcOK As Boolean
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                'Good to include CRC in data
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text += "(Right CRC)"
                ' On a match BR123 stops Timer2 and selects entry 3, so any of BR121, BR122 or
                ' BR123 succeeding leaves ComboBox113 in the same state.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 3
            Else
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
            End If
            RS232.Close()
        Catch ex As TimeoutException
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
        Catch ex As Exception
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as BR121 but at 2400 baud, and a CRC match selects entry 2 of
    ''' ComboBox113 instead of entry 3.
    ''' </summary>
    Private Sub BR241()
        Timer1.Stop()
        Dim fields() As String
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        fields = Split(TextBox550.Text & ",3,0,0,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then RS232.Close()
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = 2400
            RS232.DataBits = 8
            RS232.Parity = Parity.None
            RS232.StopBits = StopBits.One
            RS232.ReadTimeout = ComboBox127.Text

            RS232.Open()
            RS232.Write(request, 0, request.Length)

            Dim bytesRead, received As Integer
            bytesRead = 0
            received = 0
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' 2400 still meets this test, so the pause after each chunk is 100 ms here
                    ' too.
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
            Dim crcOK As Boolean
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                'Good to include CRC in data
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text += "(Right CRC)"
                Timer2.Stop()

                ' Entry 2 rather than 3 is chosen, so AMR130Rrate then runs at whatever rate that
                ' entry holds.
                ComboBox113.SelectedIndex = 2
            Else
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text &= "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
            End If
            RS232.Close()
        Catch ex As TimeoutException
            ' Like the other failure paths, a timeout here leaves Timer2 running and ComboBox113
            ' unchanged.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
        Catch ex As Exception
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
        End Try
    End Sub

End Class

' Sends command frames to a device over the RS232 serial port and shows whether the reply passed
' its checksum. Each sending routine splits a comma list into bytes and passes the array to
' CRC.GetCRC. It then closes the port, sets it up again from the combo boxes, writes the frame and
' reads until no more bytes are buffered, and checks the reply with CRC.CheckCRC. The result is
' shown in PictureBox1, Label21 and TextBox548. Each accepted attempt adds one to counts, ercrc,
' lost or other by outcome, while count rises on every call. Timer1 and, in some routines, Timer2
' are halted on entry and started again only once the frame is accepted; Button400 arms Timer2
' separately.
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the frame made of TextBox550's text followed by 16,0,55,0,1,2,0,0 and reports the
    ''' reply. count rises on every call, even when the text is refused.
    ''' </summary>
    Private Sub AMR130WrBR962()
        Timer1.Stop()
        Timer2.Stop()
        count += 1
        Dim bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim i As Integer
        Dim fieldCount As Integer
        ' reply is allocated fresh on each call with 513 bytes and is filled from index 0. Bytes
        ' past the received count are never shown, because the display stops at i.
        Dim reply(512) As Byte
        ' ReDim with upper bound 2 gives replyCRC three elements; only indices 0 and 1 are printed
        ' below.
        ReDim replyCRC(2)


        ' The typed text supplies the leading fields and the fixed suffix is appended before
        ' splitting. For example "1,2" yields ten fields: 1, 2, 16, 0, 55, 0, 1, 2, 0, 0.
        fields = Split(TextBox550.Text + ",16,0,55,0,1,2,0,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"

        Else
            ' Both timers are restarted before any port work, so they run during the blocking
            ' reads. A refused message leaves both stopped.
            Timer1.Start()
            Timer2.Start()

            fieldCount = fields.Length
            ' VB declares the upper bound, so request has fieldCount + 2 bytes: the parsed fields
            ' and two trailing bytes. All of them are written to the port, for example 11 bytes for
            ' the 9 fields above.
            Dim request(fieldCount + 1) As Byte

            For i = 0 To fields.Length - 1
                ' A field that does not convert to a Byte, such as an empty TextBox550 or a value
                ' outside 0 to 255, is refused by the check above, so no outcome counter changes.
                request(i) = fields(i)
            Next

            ' CRC.GetCRC is handed the whole array and fieldCount, the number of data bytes. The
            ' write below sends all request.Length bytes as they stand after this call, including
            ' the two past fieldCount.
            Call Me.CRC.GetCRC(request, fieldCount)
            ' SerialPort refuses a PortName change while the port is open, so a connection left
            ' open is closed before the settings are applied.
            If RS232.IsOpen Then RS232.Close()
            Try
                ' Combo box text is converted implicitly: BaudRate comes from ComboBox113 and
                ' ReadTimeout, in milliseconds, from ComboBox127. Text that does not convert
                ' throws and ends in the Other branch.
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()
                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                i = 0
                ' SerialPort.Read blocks until at least one byte arrives or ReadTimeout elapses.
                ' The timeout raises TimeoutException, which is handled below as Read Timeout;
                ' that is how this loop ends when the device stays silent.
                While True
                    ' reply holds 513 bytes and each read asks for 30 at offset i. A reply longer
                    ' than 483 bytes therefore makes Read throw, and it is counted as other.
                    bytesRead = RS232.Read(reply, i, 30)
                    ' i is both the write offset into reply and the running total of bytes
                    ' received.
                    i += bytesRead
                    If bytesRead > 0 Then
                        ' After each burst the routine waits, passing 100 to CRC.TimeDelay at 2400
                        ' baud or lower and 50 above, and the comparison converts ComboBox113's
                        ' text to a number. For example, a 13-byte reply arriving as 8 then 5
                        ' bytes takes two reads and leaves i at 13.
                        If ComboBox113.Text <= 2400 Then
                            Call CRC.TimeDelay(100)
                        Else
                            Call CRC.TimeDelay(50)
                        End If

                        ' BytesToRead counts bytes the driver has already buffered. If any arrived
                        ' during the wait, the loop reads again at offset i; otherwise the reply
                        ' is taken as complete.
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit While
                    End If
                End While


                ' i bounds the part of reply that CheckCRC is given, and replyCRC is passed
                ' alongside it. Its first two elements are printed in both branches below.
                Dim crcOK As Boolean = CRC.CheckCRC(reply, i, replyCRC)


                TextBox548.Text = ""
                ' On a match the reply is listed in decimal. For example, bytes 1, 3 and 0 give
                ' "1,3,0,(a),(b)(Right CRC)", where a and b are replyCRC(0) and replyCRC(1).
                If crcOK Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    ' The upper bound is evaluated once, before i is reused as the loop variable.
                    ' With 5 bytes received, this prints reply(0) to reply(4).
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text + "(Right CRC)"
                    counts += 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    ' On a mismatch the marker comes first, so the same bytes read "(ERROR
                    ' CRC)1,3,0,(a),(b)" in red.
                    TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc += 1

                End If


                ' The baud-rate box is reset to its first entry only after a completed exchange,
                ' good or bad CRC, so the next call uses that rate. Timeouts and other errors
                ' leave the selection as it was.
                ComboBox113.SelectedIndex = 0
                RS232.Close()

            Catch ex1 As TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text = TextBox548.Text + "Read Timeout"
                lost += 1

            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "Other"
                other += 1
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Sends the same frame in the same way as AMR130WrBR962. The difference is that Timer2 is
    ''' stopped again on a CRC mismatch, a timeout or any other error, so it keeps running only
    ''' after a reply with a good CRC.
    ''' </summary>
    Private Sub AMR130WrBR963()
        Timer1.Stop()
        Timer2.Stop()
        count += 1
        Dim bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim i As Integer
        Dim fieldCount As Integer
        Dim reply(512) As Byte
        ReDim replyCRC(2)


        ' Same fixed suffix as the routine above, so the same text gives the same request bytes.
        fields = Split(TextBox550.Text + ",16,0,55,0,1,2,0,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"

        Else
            Timer1.Start()
            Timer2.Start()

            fieldCount = fields.Length
            Dim request(fieldCount + 1) As Byte

            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next

            Call Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then RS232.Close()
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()
                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                i = 0
                While True
                    bytesRead = RS232.Read(reply, i, 30)
                    i += bytesRead
                    If bytesRead > 0 Then
                        If ComboBox113.Text <= 2400 Then
                            Call CRC.TimeDelay(100)
                        Else
                            Call CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit While
                    End If
                End While


                Dim crcOK As Boolean = CRC.CheckCRC(reply, i, replyCRC)


                TextBox548.Text = ""
                If crcOK Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text + "(Right CRC)"
                    counts += 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc += 1
                    ' Only this branch and the two handlers halt Timer2 again; Timer1 stays
                    ' started in every accepted case.
                    Call Timer2.Stop()
                End If


                ' As in AMR130WrBR962, the baud-rate selection returns to its first entry only on
                ' a completed exchange.
                ComboBox113.SelectedIndex = 0
                RS232.Close()

            Catch ex1 As TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text = TextBox548.Text + "Read Timeout"
                lost += 1
                ' A timeout also halts Timer2, and the lost counter rises as in the other
                ' routines.
                Timer2.Stop()

            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "Other"
                other += 1
                Timer2.Stop()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends TextBox550's text followed by 5,0,55,255,0. Only Timer1 is stopped and restarted, so
    ''' Timer2 keeps whatever state it had. Unlike the two routines above, the baud-rate selection
    ''' is not reset afterwards.
    ''' </summary>
    Private Sub AMR130RBRClose1()
        Timer1.Stop()
        count += 1
        Dim bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim i As Integer
        Dim fieldCount As Integer
        Dim reply(512) As Byte
        ReDim replyCRC(2)

        ' For example, the text "7" gives the fields 7,5,0,55,255,0: six data bytes and an
        ' eight-byte request.
        fields = Split(TextBox550.Text + ",5,0,55,255,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"

        Else
            Timer1.Start()

            fieldCount = fields.Length
            Dim request(fieldCount + 1) As Byte

            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next

            Call Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then RS232.Close()
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()
                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                i = 0
                While True
                    bytesRead = RS232.Read(reply, i, 30)
                    i += bytesRead
                    If bytesRead > 0 Then
                        If ComboBox113.Text <= 2400 Then
                            Call CRC.TimeDelay(100)
                        Else
                            Call CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit While
                    End If
                End While


                Dim crcOK As Boolean = CRC.CheckCRC(reply, i, replyCRC)


                TextBox548.Text = ""
                If crcOK Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text + "(Right CRC)"
                    counts += 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc += 1
                End If

                ' The port is closed on the normal path as well, so the next call starts from a
                ' closed port.
                RS232.Close()

            Catch ex1 As TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text = TextBox548.Text + "Read Timeout"
                lost += 1
            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "Other"
                other += 1
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Arms Timer2 with a 1000 ms interval and sets the shared FUN and seq values. Timer1 and the
    ''' serial port are not touched here.
    ''' </summary>
    Private Sub Button400_Click(sender As System.Object, e As System.EventArgs) Handles Button400.Click
        Timer2.Start()
        Timer2.Interval = 1000
        FUN = 7
        seq = 0
    End Sub
    ''' <summary>
    ''' Sends a fixed frame with no user input and no RightMsg check, using the baud rate from
    ''' ComboBox113 and port from ComboBox114. Only Timer1 is halted and restarted.
    ''' </summary>
    Private Sub Button401_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button401.Click
        Timer1.Stop()
        count += 1
        Dim bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim i As Integer
        Dim fieldCount As Integer
        Dim reply(512) As Byte
        ReDim replyCRC(2)


        ' Six constant fields give an eight-byte request, and fieldCount 6 is passed to GetCRC.
        fields = Split("255,5,0,10,0,0", ",")

        If fields.Length <= 1 Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"

        Else
            Timer1.Start()

            fieldCount = fields.Length
            Dim request(fieldCount + 1) As Byte

            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next

            Call Me.CRC.GetCRC(request, fieldCount)
            If RS232.IsOpen Then RS232.Close()
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' The timeout is fixed at 300 ms instead of coming from ComboBox127, so a silent
                ' device raises TimeoutException after 300 ms.
                RS232.ReadTimeout = 300

                RS232.Open()
                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                i = 0
                While True
                    bytesRead = RS232.Read(reply, i, 30)
                    i += bytesRead
                    If bytesRead > 0 Then
                        If ComboBox113.Text <= 2400 Then
                            Call CRC.TimeDelay(100)
                        Else
                            Call CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit While
                    End If
                End While


                Dim crcOK As Boolean = CRC.CheckCRC(reply, i, replyCRC)


                TextBox548.Text = ""
                If crcOK Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text = TextBox548.Text + "(Right CRC)"
                    counts += 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                    For i = 0 To (i - 1)
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc += 1

                End If


                RS232.Close()

            Catch ex1 As TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.Text = TextBox548.Text + "Read Timeout"
                Button397.Enabled = False
                Button398.Enabled = False
                Button399.Enabled = False
                lost += 1

            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "Other"
                other += 1
            End Try
        End If

    End Sub
End Class

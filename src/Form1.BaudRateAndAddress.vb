' Builds request frames for a serial device from a prefix typed into TextBox550 plus a fixed field
' list, sends each over RS232 and shows the reply with its CRC verdict in TextBox548. Each method
' runs the same sequence: stop timers and bump count, split the fields and check them with
' RightMsg, convert them to bytes, pass them to Me.CRC.GetCRC, reopen the port with the combo-box
' settings, write, read until the line goes quiet, then test the reply with Me.CRC.CheckCRC. count
' rises on every call, and once the Try block is entered exactly one of counts, ercrc, lost or
' other also rises. Two methods change later requests: the baud write resyncs the rate combos, and
' the address write copies TextBox2 into TextBox550.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends a frame whose second-to-last field is ComboBox4's selected index, then, after a reply
    ''' is read, points ComboBox4 and ComboBox113 at that same index so the next call opens the port
    ''' at the matching rate. Timer1 and Timer2 are stopped first and restarted only after
    ''' validation passes, so an early exit returns with both still stopped.
    ''' </summary>
    Private Sub AMR130WrBR()

        Timer1.Stop()
        Timer2.Stop()
        ' count rises before validation, so rejected messages are counted as attempts too.
        count = count + 1
        Dim received, i, bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        ' reply(512) gives the 513 bytes the read loop fills; replyCRC holds three bytes, of which
        ' only the first two are displayed.
        Dim reply(512) As Byte
        Dim fieldCount As Integer, crcOK As Boolean
        replyCRC = New Byte(2) {}
        Dim baudIndex As String
        ' The Integer index is kept as text so it can be concatenated into the field string; the
        ' later comparisons with 0 to 3 convert it back implicitly.
        baudIndex = ComboBox4.SelectedIndex
        ' The TextBox550 text comes first, so any commas in it become extra fields. Example: with
        ' TextBox550 "1" and index 2 the string is "1,16,0,55,0,1,2, 2,0", which splits into nine
        ' fields.
        fields = Split(TextBox550.Text & ",16,0,55,0,1,2, " & baudIndex & ",0", ",")
        ' RightMsg must accept the whole field array before anything is sent; on rejection only
        ' the prompt is shown and no counter other than count changes.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Timer2.Start()
        fieldCount = fields.Length

        ' Upper bound fieldCount + 1 makes fieldCount + 2 bytes, so two bytes follow the fields, and
        ' Write sends the whole array. Nine fields give an 11-byte frame.
        Dim request() As Byte = New Byte(fieldCount + 1) {}
        ' Each field is converted to Byte, so each must be a number from 0 to 255; this runs
        ' before the Try, outside this method's handlers.
        For i = 0 To fields.Length - 1
            request(i) = CType(fields(i), Byte)
        Next
        ' fieldCount equals the index of the first of the two bytes that follow the fields in
        ' request.
        Me.CRC.GetCRC(request, fieldCount)
        ' The port is closed before reconfiguring because SerialPort rejects a PortName change
        ' while open; every call therefore opens fresh with the current combo-box settings.
        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            ' ReadTimeout is read from ComboBox127 in milliseconds; a Read that gets nothing in
            ' that time throws TimeoutException, handled below as a lost reply.
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            ' Read blocks until at least one byte arrives or the timeout fires, so each pass
            ' normally adds data. After a burst the code waits, then leaves only when BytesToRead
            ' is zero; if more bytes arrived during the wait it loops and reads them. Example: a
            ' 7-byte reply that arrives whole is read once, the port is then quiet, and the loop
            ' exits with received = 7.
            Do
                ' Appends up to 30 bytes at offset received into the 513-byte reply. Once received
                ' passes 483 the offset plus count exceeds the buffer, Read throws
                ' ArgumentException and the attempt counts as other.
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' Rates of 2400 and below pass the longer value, 100 instead of 50, to
                    ' TimeDelay, since bytes arrive more slowly there.
                    If CDbl(ComboBox113.Text) <= 2400 Then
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
            ' Only the received bytes are checked; the raw bytes and replyCRC(0), replyCRC(1)
            ' are shown either way.
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                ' Button409 turns green or red by the CRC result; on success the text is the
                ' bytes, then the two CRC bytes in parentheses, then "(Right CRC)", while on
                ' failure the "(ERROR CRC)" tag comes first.
                Button409.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
            Else
                Button409.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                ercrc = ercrc + 1
            End If
            ' Runs for both CRC outcomes but not after a timeout or other exception. Indexes 0 to
            ' 3 are copied into both combos; a higher index leaves them unchanged. Example: index
            ' 2 selects the third entry of ComboBox113, whose text the next call passes to CInt as
            ' the baud rate.
            If baudIndex = 0 Then
                ComboBox4.SelectedIndex = 0
                ComboBox113.SelectedIndex = 0
            ElseIf baudIndex = 1 Then
                ComboBox4.SelectedIndex = 1
                ComboBox113.SelectedIndex = 1
            ElseIf baudIndex = 2 Then
                ComboBox4.SelectedIndex = 2
                ComboBox113.SelectedIndex = 2
            ElseIf baudIndex = 3 Then
                ComboBox4.SelectedIndex = 3
                ComboBox113.SelectedIndex = 3
            End If
            ' Each Catch closes the port again itself, so the port is released on every handled
            ' outcome.
            RS232.Close()
        Catch ex As TimeoutException
            ' Bytes already placed in reply are not shown; the box reports only "Read Timeout" and
            ' lost counts the attempt.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            Button409.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Read Timeout"
            lost = lost + 1
        Catch ex As Exception
            ' Any other failure, such as a bad port name, non-numeric text in ComboBox113 or
            ' ComboBox127, or the Read overrun noted above, lands here and counts toward other.
            Button409.BackColor = Color.Red
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
            other = other + 1
        End Try
    End Sub
    ''' <summary>
    ''' Same send-and-check sequence with a fixed suffix and no user field beyond the TextBox550
    ''' prefix; only Timer1 is stopped and restarted, and the rate combos are left as they are.
    ''' </summary>
    Private Sub AMR130RBRClose()
        Timer1.Stop()
        count = count + 1
        Dim received, i, bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim reply(512) As Byte
        Dim fieldCount As Integer, crcOK As Boolean
        replyCRC = New Byte(2) {}

        ' With TextBox550 "1" this yields six fields, so request is 8 bytes long.
        fields = Split(TextBox550.Text & ",5,0,55,255,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        Dim request() As Byte = New Byte(fieldCount + 1) {}
        For i = 0 To fields.Length - 1
            request(i) = CType(fields(i), Byte)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then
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
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                Button409.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
            Else
                Button409.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                ercrc = ercrc + 1
            End If
            RS232.Close()
        Catch ex As TimeoutException
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            Button409.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Read Timeout"
            lost = lost + 1
        Catch ex As Exception
            Button409.BackColor = Color.Red
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
            other = other + 1
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence again with a different fixed suffix; the result is shown through PictureBox1
    ''' and Label21 rather than Button409, green with "Communicating!" only when the CRC matches.
    ''' </summary>
    Private Sub AMR130RAddOpen()
        Timer1.Stop()
        count = count + 1
        Dim received, i, bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim reply(512) As Byte
        Dim fieldCount As Integer, crcOK As Boolean
        replyCRC = New Byte(2) {}

        ' Six fields again when TextBox550 holds a single value, giving an 8-byte request.
        fields = Split(TextBox550.Text & ",5,0,48,0,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        Dim request() As Byte = New Byte(fieldCount + 1) {}
        For i = 0 To fields.Length - 1
            request(i) = CType(fields(i), Byte)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then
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
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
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
        Catch ex As TimeoutException
            ' Timeouts and other failures also turn PictureBox1 and Label21 red, so the status
            ' never stays green after a failed attempt.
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
            Label21.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
            other = other + 1
        End Try
    End Sub
    ''' <summary>
    ''' Sends TextBox2's value as a field and, only after a reply with a good CRC, copies TextBox2
    ''' into TextBox550, so later requests from every method here start with the new prefix. After a
    ''' CRC failure, timeout or other exception TextBox550 keeps its old value. The timers are
    ''' handled as in the baud write.
    ''' </summary>
    Private Sub AMR130WrAdd()
        Timer1.Stop()
        Timer2.Stop()
        count = count + 1
        Dim received, i, bytesRead As Integer
        Dim fields() As String
        Dim replyCRC() As Byte
        Dim reply(512) As Byte
        Dim fieldCount As Integer, crcOK As Boolean

        replyCRC = New Byte(2) {}
        ' Example: TextBox550 "1" and TextBox2 "7" give "1,16,0,48,0,1,2, 7,0", nine fields in an
        ' 11-byte request, the same layout as the baud write with TextBox2 in place of the index.
        fields = Split(TextBox550.Text & ",16,0,48,0,1,2, " & TextBox2.Text & ",0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Timer2.Start()
        fieldCount = fields.Length

        Dim request() As Byte = New Byte(fieldCount + 1) {}
        For i = 0 To fields.Length - 1
            request(i) = CType(fields(i), Byte)
        Next
        Me.CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then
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
            crcOK = Me.CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
                ' The copy replaces the whole prefix, so if TextBox550 held several
                ' comma-separated values they are all replaced by TextBox2's text.
                TextBox550.Text = TextBox2.Text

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
        Catch ex As TimeoutException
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
            Label21.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
            other = other + 1

        End Try
    End Sub

End Class

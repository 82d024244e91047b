' Each method sends one request over the serial port RS232 and shows the reply in TextBox548. The
' request is the comma-separated numbers from TextBox550 followed by a fixed tail that differs per
' method. RightMsg checks the combined list, then it becomes bytes, goes to CRC.GetCRC with its
' field count and is written whole. Every call closes, reconfigures and reopens the port from the
' combo boxes, reads until the line goes quiet and judges the reply with CRC.CheckCRC. The methods
' share Timer1 and the counters count, counts, ercrc, lost and other, so a result from one method
' adds to the same totals as the others.
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the fields from TextBox550, then a fixed command whose second-to-last byte is 0, 1 or
    ''' 2 depending on the radio button, and shows the reply. One of RadioButton3 to RadioButton5
    ''' must be checked, since fields is only assigned in those branches.
    ''' </summary>
    Private Sub AMR130RDec()
        ' Timer1 is restarted only once the message passes the check below, so a refused message
        ' leaves it stopped.
        Timer1.Stop()
        ' count rises on every call, refused messages included; counts, ercrc, lost and other rise
        ' only after the send is attempted.
        count = count + 1

        Dim fieldCount As Int32
        Dim bytesRead As Int32

        ' The upper bound 512 gives 513 bytes for the whole reply, which is gathered across
        ' several reads.
        Dim reply(512) As Byte

        ' Three slots, of which only replyCRC(0) and replyCRC(1) are ever shown.
        Dim replyCRC(2) As Byte

        Dim crcOK As Boolean
        Dim received As Int32
        Dim fields() As String
        If RadioButton3.Checked = True Then
            fields = Split(TextBox550.Text + "," & "16,0,57,0,1,2,0,0 ", ",")
        ElseIf RadioButton4.Checked = True Then
            fields = Split(TextBox550.Text + "," & "16,0,57,0,1,2,1,0 ", ",")
        ElseIf RadioButton5.Checked = True Then
            fields = Split(TextBox550.Text + "," & "16,0,57,0,1,2,2,0 ", ",")
        End If

        ' RightMsg sees the tail as well as the typed fields. OrElse means it is not called when
        ' the split gives one field or fewer.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            fieldCount = fields.Length
            ' The upper bound fieldCount + 1 gives fieldCount + 2 bytes, which are the message plus
            ' two slots after it. All of them are written to the port, so 9 fields send 11 bytes.
            Dim request(fieldCount + 1) As Byte
            Dim i As Integer
            ' Each field must convert to an integer from 0 to 255, or CByte throws. An empty
            ' TextBox550 makes the first field empty. The check above refuses such input, so it is
            ' not counted as "Other".
            For i = 0 To fields.Length - 1
                request(i) = CByte(fields(i))

            Next
            ' GetCRC is passed fieldCount, the number of message bytes, not request.Length. With 9
            ' fields it gets 9 while request holds 11, so the last two slots lie outside the count
            ' it is given.
            CRC.GetCRC(request, fieldCount)

            ' SerialPort refuses a new PortName while open, so the port is closed before any
            ' setting changes.
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try

                RS232.PortName = ComboBox114.Text
                ' The combo text is converted to an integer implicitly. Text that is not a number
                ' throws InvalidCastException, which lands in the last Catch as "Other".
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' ReadTimeout is in milliseconds and governs each Read below.
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()

                ' request.Length counts the two trailing slots, so they go out after the message
                ' bytes.
                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                received = 0

                Do
                    ' Read blocks until at least one byte arrives, or throws TimeoutException
                    ' after ReadTimeout. Each call stores up to 30 bytes at offset received. reply
                    ' holds 513 bytes, so once received passes 483 the next Read throws
                    ' ArgumentException, which counts as "Other".
                    bytesRead = RS232.Read(reply, received, 30)
                    received += bytesRead

                    If bytesRead > 0 Then
                        ' The text is converted to a number for this comparison. The pause lets
                        ' further bytes reach the input buffer before BytesToRead is checked, and
                        ' it is 100 rather than 50 at 2400 baud or less.
                        If ComboBox113.Text <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        ' A quiet input buffer after the pause ends the reply. If Read got 7 bytes
                        ' and nothing waits, the loop exits with received = 7. If 4 bytes wait,
                        ' the next pass reads them at offset 7, making received = 11.
                        bytesRead = RS232.BytesToRead

                        If bytesRead = 0 Then
                            Exit Do
                        End If

                    End If
                Loop

                ' The checksum is checked over all received bytes. replyCRC is shown after the
                ' bytes whichever way the check goes.
                crcOK = CRC.CheckCRC(reply, received, replyCRC)

                TextBox548.Text = ""

                ' With received bytes 1,2,3 and replyCRC holding 10 and 20, the box reads
                ' "1,2,3,(10),(20)(Right CRC)".
                If crcOK = True Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black

                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    TextBox548.Text += "(Right CRC)"
                    counts = counts + 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    ' Unlike the success branch, the marker goes before the bytes, giving "(ERROR
                    ' CRC)1,2,3,(10),(20)".
                    TextBox548.Text += "(ERROR CRC)"
                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1
                End If

                ' The port is closed on this path and again in each Catch, so no path ends with it
                ' still open from this call.
                RS232.Close()
            Catch TimeOutEx As TimeoutException

                ' Later reads happen only when BytesToRead is above zero, so a timeout comes from
                ' the wait for the first reply byte. Bytes read so far are discarded and only
                ' "Read Timeout" is shown.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text += "Read Timeout"
                lost = lost + 1
            Catch ex As Exception
                ' Any other failure, such as a bad port name, a port already in use or the reply
                ' buffer running out, is counted in other with no detail shown.
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                other = other + 1
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Runs the same exchange as AMR130RDec with one fixed tail and no radio choice. On a CRC
    ''' error, timeout or other failure it turns only PictureBox1 red, so Label21 keeps whatever it
    ''' showed before.
    ''' </summary>
    Private Sub AMR130RDecClose()
        Timer1.Stop()
        count = count + 1

        Dim fieldCount As Int32
        Dim bytesRead As Int32

        Dim reply(512) As Byte

        Dim replyCRC(2) As Byte

        Dim crcOK As Boolean
        Dim received As Int32
        Dim fields() As String
        ' The tail has five fields, so TextBox550 holding "1" gives 6 fields and an 8-byte
        ' request.
        fields = Split(TextBox550.Text + "," & "5,0,57,255,0", ",")


        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            fieldCount = fields.Length
            ' Upper bound fieldCount + 1 gives the message plus two slots, as in AMR130RDec.
            Dim request(fieldCount + 1) As Byte
            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = CByte(fields(i))

            Next
            CRC.GetCRC(request, fieldCount)

            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try

                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' The read timeout still comes from ComboBox127 here, unlike WSC500A.
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()

                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                received = 0

                Do
                    ' Same loop as in AMR130RDec: read up to 30 bytes at offset received, pause by
                    ' baud rate, stop when nothing more waits.
                    bytesRead = RS232.Read(reply, received, 30)
                    received += bytesRead

                    If bytesRead > 0 Then
                        If ComboBox113.Text <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead

                        If bytesRead = 0 Then
                            Exit Do
                        End If

                    End If
                Loop

                crcOK = CRC.CheckCRC(reply, received, replyCRC)

                TextBox548.Text = ""

                ' Only the success branch sets Label21, turning it green with "Communicating!".
                If crcOK = True Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black

                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    TextBox548.Text += "(Right CRC)"
                    counts = counts + 1
                Else
                    ' Label21 is not touched here, so after an earlier success it can still read
                    ' "Communicating!" while PictureBox1 is red.
                    PictureBox1.BackColor = Color.Red
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text += "(ERROR CRC)"
                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1
                End If

                RS232.Close()
            Catch TimeOutEx As TimeoutException

                ' A timeout also leaves Label21 as it was.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red

                TextBox548.Text += "Read Timeout"
                lost = lost + 1
            Catch ex As Exception
                PictureBox1.BackColor = Color.Red

                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                other = other + 1
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Sends its own five-field tail with a fixed 300 ms read timeout and never touches Label21. A
    ''' reply with a good checksum enables Button397, Button398 and Button399.
    ''' </summary>
    Private Sub WSC500A()

        Timer1.Stop()

        count = count + 1

        Dim fieldCount As Int32
        Dim bytesRead As Int32

        Dim reply(512) As Byte

        Dim replyCRC(2) As Byte

        Dim crcOK As Boolean
        Dim received As Int32
        Dim fields() As String
        ' The tail has five fields, so TextBox550 holding "1" yields 6 fields and 8 bytes sent.
        fields = Split(TextBox550.Text + "," & "5,0,10,172,0", ",")


        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            fieldCount = fields.Length
            Dim request(fieldCount + 1) As Byte
            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = CByte(fields(i))

            Next
            CRC.GetCRC(request, fieldCount)

            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try

                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' Fixed at 300 ms, so ComboBox127 has no effect on this request.
                RS232.ReadTimeout = 300

                RS232.Open()

                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                received = 0

                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received += bytesRead

                    If bytesRead > 0 Then
                        ' Only this delay check reads ComboBox113 again; the timeout above does
                        ' not depend on the baud rate.
                        If ComboBox113.Text <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead

                        If bytesRead = 0 Then
                            Exit Do
                        End If

                    End If
                Loop

                crcOK = CRC.CheckCRC(reply, received, replyCRC)

                TextBox548.Text = ""

                If crcOK = True Then
                    PictureBox1.BackColor = Color.Green
                    TextBox548.ForeColor = Color.Black

                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    TextBox548.Text += "(Right CRC)"
                    counts = counts + 1
                    ' The three buttons are enabled only here. The error and exception paths leave
                    ' their Enabled state as it was.
                    Button397.Enabled = True
                    Button398.Enabled = True
                    Button399.Enabled = True
                Else
                    ' The failure paths in this method change only PictureBox1 and TextBox548,
                    ' plus their counter.
                    PictureBox1.BackColor = Color.Red
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text += "(ERROR CRC)"
                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1

                End If


                RS232.Close()
            Catch TimeOutEx As TimeoutException


                ' "Read Timeout" replaces the text, and lost rises as in the other methods.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red

                TextBox548.Text += "Read Timeout"
                lost = lost + 1
            Catch ex As Exception
                PictureBox1.BackColor = Color.Red

                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                other = other + 1
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Follows AMR130RDec step for step, Label21 updates included, with a fixed five-field tail
    ''' instead of the radio-chosen one.
    ''' </summary>
    Private Sub AMR130RBROpen1()

        Timer1.Stop()
        count = count + 1

        Dim fieldCount As Int32
        Dim bytesRead As Int32

        Dim reply(512) As Byte

        Dim replyCRC(2) As Byte

        Dim crcOK As Boolean
        Dim received As Int32
        Dim fields() As String
        ' TextBox550 holding "1" again gives 6 fields and an 8-byte request.
        fields = Split(TextBox550.Text + "," & "5,0,55,0,0", ",")


        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            fieldCount = fields.Length
            Dim request(fieldCount + 1) As Byte
            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = CByte(fields(i))

            Next
            CRC.GetCRC(request, fieldCount)

            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try

                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' Timeout and baud rate both come from the combo boxes, as in AMR130RDec.
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()

                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                received = 0

                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received += bytesRead

                    If bytesRead > 0 Then
                        If ComboBox113.Text <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead

                        If bytesRead = 0 Then
                            Exit Do
                        End If

                    End If
                Loop

                ' The whole received length is passed, so the checksum is judged over every byte
                ' the loop collected.
                crcOK = CRC.CheckCRC(reply, received, replyCRC)

                TextBox548.Text = ""

                If crcOK = True Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black

                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    TextBox548.Text += "(Right CRC)"
                    counts = counts + 1
                Else
                    ' Unlike AMR130RDecClose, a checksum failure here also marks Label21 red with
                    ' the failure text.
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text += "(ERROR CRC)"
                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1
                End If

                RS232.Close()
            Catch TimeOutEx As TimeoutException

                ' The port is closed first so the status updates below run with it already shut.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text += "Read Timeout"
                lost = lost + 1
            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                other = other + 1
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Runs the AMR130RDec exchange with a fixed eight-field tail and also stops and restarts
    ''' Timer2 alongside Timer1. After any reply that reaches the checksum step, it resets the
    ''' ComboBox113 selection.
    ''' </summary>
    Private Sub AMR130WrBR961()

        Timer1.Stop()
        ' Timer2 follows Timer1: both stay stopped if the message is refused and both restart
        ' together when it is accepted.
        Timer2.Stop()
        count = count + 1

        Dim fieldCount As Int32
        Dim bytesRead As Int32

        Dim reply(512) As Byte

        Dim replyCRC(2) As Byte

        Dim crcOK As Boolean
        Dim received As Int32
        Dim fields() As String
        ' Eight tail fields, so TextBox550 holding "1" gives 9 fields and an 11-byte request.
        fields = Split(TextBox550.Text + "," & "16,0,55,0,1,2,0,0", ",")


        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()
            Timer2.Start()
            fieldCount = fields.Length
            Dim request(fieldCount + 1) As Byte
            Dim i As Integer
            For i = 0 To fields.Length - 1
                request(i) = CByte(fields(i))

            Next
            CRC.GetCRC(request, fieldCount)

            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try

                RS232.PortName = ComboBox114.Text
                ' This baud rate is read before the selection reset further down, so this exchange
                ' uses the entry chosen when the call began.
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                RS232.ReadTimeout = ComboBox127.Text

                RS232.Open()

                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                received = 0

                Do
                    bytesRead = RS232.Read(reply, received, 30)
                    received += bytesRead

                    If bytesRead > 0 Then
                        ' The delay choice also uses the ComboBox113 text from before the reset.
                        If ComboBox113.Text <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead

                        If bytesRead = 0 Then
                            Exit Do
                        End If

                    End If
                Loop

                crcOK = CRC.CheckCRC(reply, received, replyCRC)

                TextBox548.Text = ""

                If crcOK = True Then
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black

                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    TextBox548.Text += "(Right CRC)"
                    counts = counts + 1
                Else
                    PictureBox1.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text += "(ERROR CRC)"
                    For i = 0 To received - 1

                        TextBox548.Text += reply(i) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1

                End If

                ' Runs after either checksum branch but not after a timeout or other exception.
                ' Later calls in any of these methods then take BaudRate from entry 0, and the
                ' change may raise the combo box's selection events.
                ComboBox113.SelectedIndex = 0

                RS232.Close()
            Catch TimeOutEx As TimeoutException

                ' On the timeout and exception paths ComboBox113 keeps its current selection.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text += "Read Timeout"
                lost = lost + 1
            Catch ex As Exception
                ' Failure here marks PictureBox1 and Label21 red and counts in other, as in
                ' AMR130RDec.
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                other = other + 1
            End Try
        End If

    End Sub
End Class

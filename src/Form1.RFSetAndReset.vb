' Sends one configuration write to a serial radio module, and can also reset the form to fixed
' starting values. Button398_Click reads twelve option lists and three text boxes and packs the
' choices into bit fields. It builds a comma-separated decimal command from them, has RightMsg
' check it, converts it to bytes and writes them on the form's RS232 port, then lists the reply in
' TextBox548 while PictureBox1 and Label21 turn green or red. Button397_Click sets those same
' controls to fixed values and then raises Button398 through PerformClick, so both buttons send
' through the same code. Each exchange closes the port first, reconfigures and reopens it, and
' closes it again afterwards, while Timer1 stays stopped until the command has been accepted.
Imports System.IO.Ports
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one 12-byte write command from the option lists and text boxes, sends it on RS232 and
    ''' shows the reply bytes in decimal. All three radio-button branches send the same bytes and
    ''' differ only in the status text shown on success. If no radio button is checked, nothing is
    ''' sent.
    ''' </summary>
    Private Sub Button398_Click(sender As Object, e As EventArgs) Handles Button398.Click
        ' ID NO. and the data value are converted to numbers below, so text that is not a number
        ' is refused first.
        If Not (IsNumeric(TextBox547.Text) AndAlso IsNumeric(TextBox545.Text)) Then
            ' TextBox548 is the only output for this refusal; PictureBox1 and Label21 keep
            ' whatever colour and text they already had.
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        ' Only the first checked button of RadioButton6, RadioButton7 and RadioButton8 is handled,
        ' and the three branches repeat the same steps, so any change to the command layout or the
        ' port handling has to be made in all three.
        If RadioButton6.Checked = True Then
            ' Timer1 is stopped before anything else; if the RightMsg check below refuses the
            ' command, the sub exits with Timer1 still stopped, and it is started again only once
            ' the command is accepted.
            Timer1.Stop()
            ' Receive buffer of 513 bytes, indices 0 to 512, filled by successive reads starting
            ' at offset received.
            Dim reply(512) As Byte
            Dim bytesRead As Integer
            Dim showRaw As Boolean

            ' Each of these holds one bit field of a settings byte and starts at 0, so a list with
            ' nothing selected (SelectedIndex -1) or an index past the listed ones adds nothing to
            ' its byte.
            Dim baudBits As Integer
            Dim parityBits As Integer
            Dim airRateBits As Integer
            Dim packetSizeBits As Integer
            Dim powerBits As Integer
            Dim channelRssiBits As Integer

            Dim worCycleBits As Integer
            Dim worRoleBits As Integer
            Dim lbtBits As Integer
            Dim relayBits As Integer
            Dim tranModeBits As Integer
            Dim dataRssiBits As Integer



            ' Index n of ComboBox122 gives n * 32, which fills bits 5 to 7; index 3 gives &H60 =
            ' 96.
            If ComboBox122.SelectedIndex = 0 Then baudBits = &H0
            If ComboBox122.SelectedIndex = 1 Then baudBits = &H20
            If ComboBox122.SelectedIndex = 2 Then baudBits = &H40
            If ComboBox122.SelectedIndex = 3 Then baudBits = &H60
            If ComboBox122.SelectedIndex = 4 Then baudBits = &H80
            If ComboBox122.SelectedIndex = 5 Then baudBits = &HA0
            If ComboBox122.SelectedIndex = 6 Then baudBits = &HC0
            If ComboBox122.SelectedIndex = 7 Then baudBits = &HE0

            ' Index 1 sets bit 3 and index 2 sets bit 4; index 3 gives 0, the same bits as index
            ' 0.
            If ComboBox120.SelectedIndex = 0 Then parityBits = &H0
            If ComboBox120.SelectedIndex = 1 Then parityBits = &H8
            If ComboBox120.SelectedIndex = 2 Then parityBits = &H10
            If ComboBox120.SelectedIndex = 3 Then parityBits = &H0

            ' The index itself, 0 to 7, goes into bits 0 to 2.
            If ComboBox121.SelectedIndex = 0 Then airRateBits = &H0
            If ComboBox121.SelectedIndex = 1 Then airRateBits = &H1
            If ComboBox121.SelectedIndex = 2 Then airRateBits = &H2
            If ComboBox121.SelectedIndex = 3 Then airRateBits = &H3
            If ComboBox121.SelectedIndex = 4 Then airRateBits = &H4
            If ComboBox121.SelectedIndex = 5 Then airRateBits = &H5
            If ComboBox121.SelectedIndex = 6 Then airRateBits = &H6
            If ComboBox121.SelectedIndex = 7 Then airRateBits = &H7


            ' Index n gives n * 64, which fills bits 6 and 7 of byte7.
            If ComboBox119.SelectedIndex = 0 Then packetSizeBits = &H0
            If ComboBox119.SelectedIndex = 1 Then packetSizeBits = &H40
            If ComboBox119.SelectedIndex = 2 Then packetSizeBits = &H80
            If ComboBox119.SelectedIndex = 3 Then packetSizeBits = &HC0

            ' Index 0 to 3 goes straight into bits 0 and 1.
            If ComboBox116.SelectedIndex = 0 Then powerBits = &H0
            If ComboBox116.SelectedIndex = 1 Then powerBits = &H1
            If ComboBox116.SelectedIndex = 2 Then powerBits = &H2
            If ComboBox116.SelectedIndex = 3 Then powerBits = &H3

            ' Bit 5 only, so it never overlaps the packet size or power bits.
            If ComboBox123.SelectedIndex = 0 Then channelRssiBits = &H0
            If ComboBox123.SelectedIndex = 1 Then channelRssiBits = &H20

            ' Index 0 to 7 goes into bits 0 to 2 of byte9.
            If ComboBox117.SelectedIndex = 0 Then worCycleBits = &H0
            If ComboBox117.SelectedIndex = 1 Then worCycleBits = &H1
            If ComboBox117.SelectedIndex = 2 Then worCycleBits = &H2
            If ComboBox117.SelectedIndex = 3 Then worCycleBits = &H3
            If ComboBox117.SelectedIndex = 4 Then worCycleBits = &H4
            If ComboBox117.SelectedIndex = 5 Then worCycleBits = &H5
            If ComboBox117.SelectedIndex = 6 Then worCycleBits = &H6
            If ComboBox117.SelectedIndex = 7 Then worCycleBits = &H7

            ' Bit 3; the next four lists set bit 4, bit 5, bit 6 and bit 7 in turn, so byte9 can
            ' combine every flag without a carry.
            If ComboBox118.SelectedIndex = 0 Then worRoleBits = &H0
            If ComboBox118.SelectedIndex = 1 Then worRoleBits = &H8

            If ComboBox125.SelectedIndex = 0 Then lbtBits = &H0
            If ComboBox125.SelectedIndex = 1 Then lbtBits = &H10

            If ComboBox126.SelectedIndex = 0 Then relayBits = &H0
            If ComboBox126.SelectedIndex = 1 Then relayBits = &H20

            If ComboBox115.SelectedIndex = 0 Then tranModeBits = &H0
            If ComboBox115.SelectedIndex = 1 Then tranModeBits = &H40

            If ComboBox124.SelectedIndex = 0 Then dataRssiBits = &H0
            If ComboBox124.SelectedIndex = 1 Then dataRssiBits = &H80


            ' Must be an integer from 0 to 65535. It is split into a high byte and a low byte, so
            ' 1000 gives 3 and 232. Larger values fail the check below.
            Dim id As Integer = TextBox547.Text

            Dim networkId As String

            ' \ is integer division, so a negative ID such as -5 gives 0 here while Mod gives -5,
            ' because Mod keeps the sign of the dividend.
            Dim idHigh As String = id \ 256

            Dim idLow As String = id Mod 256

            ' Values above 255 are clamped to 255. A negative value fails the check below.
            If TextBox545.Text > 255 Then
                ' The Integer 255 is stored in the String as the text 255.
                networkId = 255
            Else
                networkId = TextBox545.Text
            End If

            ' The three fields use separate bits, so adding them equals a bitwise Or and the sum
            ' stays within 0 to 255; with indices 3, 0 and 2, the reset values, it is 96 + 0 + 2 =
            ' 98. The sum is kept as decimal text for the command string.
            Dim byte6 As String = (baudBits + parityBits + airRateBits)
            ' The largest value is &HC0 + 3 + &H20 = 227; with the reset values it is 0.
            Dim byte7 As String = (packetSizeBits + powerBits + channelRssiBits)
            ' Only the first two characters of the list text are used, so the channel number has
            ' to lead the item text; text starting with 65 gives 65, and an empty text gives an
            ' empty field.
            Dim channel As String = Mid(ComboBox5.Text, 1, 2)
            ' With every flag list on index 1 and ComboBox117 on index 7 this is 7 + 8 + 16 + 32 +
            ' 64 + 128 = 255; the reset values give 3.
            Dim byte9 As String = (worCycleBits + worRoleBits + lbtBits + relayBits + tranModeBits + dataRssiBits)

            ' The field order is fixed: three constant bytes, idHigh, idLow,
            ' networkId, byte6, byte7, channel, byte9, then two zero bytes. Reordering the
            ' fields changes the bytes the device receives.
            Dim command As String = "192,0,9," & idHigh & "," & idLow & "," & networkId & "," & byte6 & "," & byte7 & "," & channel & "," & byte9 & ",0,0"
            ' Split with -1 keeps every field, so with the reset values and channel 65 the string
            ' 192,0,9,0,0,0,98,0,65,3,0,0 gives 12 fields.
            Dim fields() As String = Split(command, ",", -1)

            ' OrElse stops before RightMsg when there is at most one field; otherwise RightMsg
            ' receives the field strings and its result decides whether anything is sent.
            If fields.Length <= 1 OrElse Not RightMsg(fields) Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If

            ' Timer1 is restarted here, before the port is touched, so it runs again whether the
            ' exchange below succeeds or fails.
            Timer1.Start()

            Dim fieldCount As Integer = fields.Length
            ' One byte per field, 12 for this command, kept in the same order as the text.
            Dim request(fieldCount - 1) As Byte
            ' Each decimal string is converted to a Byte; the check above has refused any value
            ' outside 0 to 255 or non-numeric text.
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next

            ' A port that is still open is closed first, because SerialPort refuses a new PortName
            ' while it is open.
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                ' Port name and rate are read from the form on each click; rate text that is not a
                ' number fails the conversion, and that failure, like a failed Open, ends in the
                ' general handler that shows Other.
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' Read waits up to 500 ms for data and otherwise throws TimeoutException, which
                ' the first handler reports as Read Timeout; this applies to the first Read and to
                ' any later one the loop makes.
                RS232.ReadTimeout = 500
                RS232.Open()

                ' The whole request is written in one call before any read begins.
                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                Dim received As Integer = 0
                ' The loop ends only through Exit Do or an exception: each pass reads what has
                ' arrived, pauses, and stops when no further bytes are waiting.
                Do
                    ' Reads up to 50 bytes at offset received. reply holds 513 bytes, so received
                    ' must stay at most 463, or Read throws ArgumentException and the general
                    ' handler reports "Other".
                    bytesRead = RS232.Read(reply, received, 50)
                    ' received is both the running total and the offset for the next Read, so
                    ' later chunks are appended after earlier ones.
                    received = received + bytesRead
                    If bytesRead > 0 Then

                        ' ComboBox113.Text is compared as a number, so a rate below 1000 such as
                        ' 600 gives CRC.TimeDelay(100) and 9600 gives 50. The pause comes before
                        ' BytesToRead is read, so bytes that arrive during it keep the loop going.
                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        ' If bytes are still waiting, the loop reads again at offset received; if
                        ' none are, the reply is taken as complete.
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                TextBox548.Text = ""
                If showRaw Then
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text += reply(i) & ","
                    Next

                    TextBox548.Text = bytesRead
                Else
                    ' Any reply that arrives without an exception turns PictureBox1 and Label21
                    ' green, whatever its content.
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    ' Each received byte is appended in decimal followed by a comma, so a reply of
                    ' bytes 10, 20 and 30 shows as 10,20,30, with a trailing comma.
                    For i = 0 To received - 1
                        TextBox548.Text += reply(i) & ","
                    Next
                End If
                ' The port is closed after every exchange, so the next click reopens it with
                ' whatever name and rate the form shows then.
                RS232.Close()


            Catch ex As TimeoutException
                ' Both handlers close the port, clear TextBox548 and turn it, PictureBox1 and
                ' Label21 red; only the word written to TextBox548 differs between them.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Read Timeout"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            Catch ex As Exception
                ' Catches every other exception, such as a port name that Open cannot use, rate
                ' text that cannot be converted, or a Read past the end of reply.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            End Try
        ElseIf RadioButton7.Checked = True Then

            ' Same steps as the RadioButton6 branch; this branch runs only when RadioButton6 is
            ' not checked.
            Timer1.Stop()
            Dim reply(512) As Byte
            Dim bytesRead As Integer
            Dim showRaw As Boolean

            Dim baudBits As Integer
            Dim parityBits As Integer
            Dim airRateBits As Integer
            Dim packetSizeBits As Integer
            Dim powerBits As Integer
            Dim channelRssiBits As Integer

            Dim worCycleBits As Integer
            Dim worRoleBits As Integer
            Dim lbtBits As Integer
            Dim relayBits As Integer
            Dim tranModeBits As Integer
            Dim dataRssiBits As Integer



            ' Same mapping as the first branch; for example ComboBox122 index 7, ComboBox120 index
            ' 2 and ComboBox121 index 5 later give byte6 = 224 + 16 + 5 = 245.
            If ComboBox122.SelectedIndex = 0 Then baudBits = &H0
            If ComboBox122.SelectedIndex = 1 Then baudBits = &H20
            If ComboBox122.SelectedIndex = 2 Then baudBits = &H40
            If ComboBox122.SelectedIndex = 3 Then baudBits = &H60
            If ComboBox122.SelectedIndex = 4 Then baudBits = &H80
            If ComboBox122.SelectedIndex = 5 Then baudBits = &HA0
            If ComboBox122.SelectedIndex = 6 Then baudBits = &HC0
            If ComboBox122.SelectedIndex = 7 Then baudBits = &HE0

            If ComboBox120.SelectedIndex = 0 Then parityBits = &H0
            If ComboBox120.SelectedIndex = 1 Then parityBits = &H8
            If ComboBox120.SelectedIndex = 2 Then parityBits = &H10
            If ComboBox120.SelectedIndex = 3 Then parityBits = &H0

            If ComboBox121.SelectedIndex = 0 Then airRateBits = &H0
            If ComboBox121.SelectedIndex = 1 Then airRateBits = &H1
            If ComboBox121.SelectedIndex = 2 Then airRateBits = &H2
            If ComboBox121.SelectedIndex = 3 Then airRateBits = &H3
            If ComboBox121.SelectedIndex = 4 Then airRateBits = &H4
            If ComboBox121.SelectedIndex = 5 Then airRateBits = &H5
            If ComboBox121.SelectedIndex = 6 Then airRateBits = &H6
            If ComboBox121.SelectedIndex = 7 Then airRateBits = &H7


            If ComboBox119.SelectedIndex = 0 Then packetSizeBits = &H0
            If ComboBox119.SelectedIndex = 1 Then packetSizeBits = &H40
            If ComboBox119.SelectedIndex = 2 Then packetSizeBits = &H80
            If ComboBox119.SelectedIndex = 3 Then packetSizeBits = &HC0

            If ComboBox116.SelectedIndex = 0 Then powerBits = &H0
            If ComboBox116.SelectedIndex = 1 Then powerBits = &H1
            If ComboBox116.SelectedIndex = 2 Then powerBits = &H2
            If ComboBox116.SelectedIndex = 3 Then powerBits = &H3

            If ComboBox123.SelectedIndex = 0 Then channelRssiBits = &H0
            If ComboBox123.SelectedIndex = 1 Then channelRssiBits = &H20

            If ComboBox117.SelectedIndex = 0 Then worCycleBits = &H0
            If ComboBox117.SelectedIndex = 1 Then worCycleBits = &H1
            If ComboBox117.SelectedIndex = 2 Then worCycleBits = &H2
            If ComboBox117.SelectedIndex = 3 Then worCycleBits = &H3
            If ComboBox117.SelectedIndex = 4 Then worCycleBits = &H4
            If ComboBox117.SelectedIndex = 5 Then worCycleBits = &H5
            If ComboBox117.SelectedIndex = 6 Then worCycleBits = &H6
            If ComboBox117.SelectedIndex = 7 Then worCycleBits = &H7

            If ComboBox118.SelectedIndex = 0 Then worRoleBits = &H0
            If ComboBox118.SelectedIndex = 1 Then worRoleBits = &H8

            If ComboBox125.SelectedIndex = 0 Then lbtBits = &H0
            If ComboBox125.SelectedIndex = 1 Then lbtBits = &H10

            If ComboBox126.SelectedIndex = 0 Then relayBits = &H0
            If ComboBox126.SelectedIndex = 1 Then relayBits = &H20

            If ComboBox115.SelectedIndex = 0 Then tranModeBits = &H0
            If ComboBox115.SelectedIndex = 1 Then tranModeBits = &H40

            If ComboBox124.SelectedIndex = 0 Then dataRssiBits = &H0
            If ComboBox124.SelectedIndex = 1 Then dataRssiBits = &H80


            ' ID text 65535 gives idHigh 255 and idLow 255; 256 gives 1 and 0.
            Dim id As Integer = TextBox547.Text

            Dim networkId As String

            Dim idHigh As String = id \ 256

            Dim idLow As String = id Mod 256

            ' The text is converted to a number for the comparison with 255, so text 300 is sent
            ' as networkId 255.
            If TextBox545.Text > 255 Then
                networkId = 255
            Else
                networkId = TextBox545.Text
            End If

            Dim byte6 As String = (baudBits + parityBits + airRateBits)
            Dim byte7 As String = (packetSizeBits + powerBits + channelRssiBits)
            Dim channel As String = Mid(ComboBox5.Text, 1, 2)
            Dim byte9 As String = (worCycleBits + worRoleBits + lbtBits + relayBits + tranModeBits + dataRssiBits)

            Dim command As String = "192,0,9," & idHigh & "," & idLow & "," & networkId & "," & byte6 & "," & byte7 & "," & channel & "," & byte9 & ",0,0"
            Dim fields() As String = Split(command, ",", -1)

            If fields.Length <= 1 OrElse Not RightMsg(fields) Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If

            Timer1.Start()

            Dim fieldCount As Integer = fields.Length
            Dim request(fieldCount - 1) As Byte
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next

            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' The same 500 ms limit applies, so a module that never answers ends in the Read
                ' Timeout handler.
                RS232.ReadTimeout = 500
                RS232.Open()

                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                Dim received As Integer = 0
                Do
                    ' The first Read blocks until at least one byte arrives or the 500 ms limit
                    ' passes.
                    bytesRead = RS232.Read(reply, received, 50)
                    received = received + bytesRead
                    If bytesRead > 0 Then

                        ' For rate text 1200 the pause is 50; for 300 it is 100.
                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                TextBox548.Text = ""
                If showRaw Then
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text += reply(i) & ","
                    Next

                    TextBox548.Text = bytesRead
                Else
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    For i = 0 To received - 1
                        TextBox548.Text += reply(i) & ","
                    Next
                End If
                ' Closing here and in both handlers leaves the port closed after every outcome of
                ' the Try block.
                RS232.Close()


            Catch ex As TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Read Timeout"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            Catch ex As Exception
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            End Try
        ElseIf RadioButton8.Checked = True Then

            ' Third branch, reached only when RadioButton8 is the first checked of the three; it
            ' sends the same bytes as the other two.
            Timer1.Stop()
            Dim reply(512) As Byte
            Dim bytesRead As Integer
            Dim showRaw As Boolean

            Dim baudBits As Integer
            Dim parityBits As Integer
            Dim airRateBits As Integer
            Dim packetSizeBits As Integer
            Dim powerBits As Integer
            Dim channelRssiBits As Integer

            Dim worCycleBits As Integer
            Dim worRoleBits As Integer
            Dim lbtBits As Integer
            Dim relayBits As Integer
            Dim tranModeBits As Integer
            Dim dataRssiBits As Integer



            If ComboBox122.SelectedIndex = 0 Then baudBits = &H0
            If ComboBox122.SelectedIndex = 1 Then baudBits = &H20
            If ComboBox122.SelectedIndex = 2 Then baudBits = &H40
            If ComboBox122.SelectedIndex = 3 Then baudBits = &H60
            If ComboBox122.SelectedIndex = 4 Then baudBits = &H80
            If ComboBox122.SelectedIndex = 5 Then baudBits = &HA0
            If ComboBox122.SelectedIndex = 6 Then baudBits = &HC0
            If ComboBox122.SelectedIndex = 7 Then baudBits = &HE0

            If ComboBox120.SelectedIndex = 0 Then parityBits = &H0
            If ComboBox120.SelectedIndex = 1 Then parityBits = &H8
            If ComboBox120.SelectedIndex = 2 Then parityBits = &H10
            If ComboBox120.SelectedIndex = 3 Then parityBits = &H0

            If ComboBox121.SelectedIndex = 0 Then airRateBits = &H0
            If ComboBox121.SelectedIndex = 1 Then airRateBits = &H1
            If ComboBox121.SelectedIndex = 2 Then airRateBits = &H2
            If ComboBox121.SelectedIndex = 3 Then airRateBits = &H3
            If ComboBox121.SelectedIndex = 4 Then airRateBits = &H4
            If ComboBox121.SelectedIndex = 5 Then airRateBits = &H5
            If ComboBox121.SelectedIndex = 6 Then airRateBits = &H6
            If ComboBox121.SelectedIndex = 7 Then airRateBits = &H7


            ' ComboBox119 index 2 gives &H80 = 128, which with ComboBox116 index 3 and ComboBox123
            ' index 1 later makes byte7 = 128 + 3 + 32 = 163.
            If ComboBox119.SelectedIndex = 0 Then packetSizeBits = &H0
            If ComboBox119.SelectedIndex = 1 Then packetSizeBits = &H40
            If ComboBox119.SelectedIndex = 2 Then packetSizeBits = &H80
            If ComboBox119.SelectedIndex = 3 Then packetSizeBits = &HC0

            If ComboBox116.SelectedIndex = 0 Then powerBits = &H0
            If ComboBox116.SelectedIndex = 1 Then powerBits = &H1
            If ComboBox116.SelectedIndex = 2 Then powerBits = &H2
            If ComboBox116.SelectedIndex = 3 Then powerBits = &H3

            If ComboBox123.SelectedIndex = 0 Then channelRssiBits = &H0
            If ComboBox123.SelectedIndex = 1 Then channelRssiBits = &H20

            If ComboBox117.SelectedIndex = 0 Then worCycleBits = &H0
            If ComboBox117.SelectedIndex = 1 Then worCycleBits = &H1
            If ComboBox117.SelectedIndex = 2 Then worCycleBits = &H2
            If ComboBox117.SelectedIndex = 3 Then worCycleBits = &H3
            If ComboBox117.SelectedIndex = 4 Then worCycleBits = &H4
            If ComboBox117.SelectedIndex = 5 Then worCycleBits = &H5
            If ComboBox117.SelectedIndex = 6 Then worCycleBits = &H6
            If ComboBox117.SelectedIndex = 7 Then worCycleBits = &H7

            If ComboBox118.SelectedIndex = 0 Then worRoleBits = &H0
            If ComboBox118.SelectedIndex = 1 Then worRoleBits = &H8

            If ComboBox125.SelectedIndex = 0 Then lbtBits = &H0
            If ComboBox125.SelectedIndex = 1 Then lbtBits = &H10

            If ComboBox126.SelectedIndex = 0 Then relayBits = &H0
            If ComboBox126.SelectedIndex = 1 Then relayBits = &H20

            If ComboBox115.SelectedIndex = 0 Then tranModeBits = &H0
            If ComboBox115.SelectedIndex = 1 Then tranModeBits = &H40

            If ComboBox124.SelectedIndex = 0 Then dataRssiBits = &H0
            If ComboBox124.SelectedIndex = 1 Then dataRssiBits = &H80


            ' ID text 1 gives idHigh 0 and idLow 1.
            Dim id As Integer = TextBox547.Text

            Dim networkId As String

            Dim idHigh As String = id \ 256

            Dim idLow As String = id Mod 256

            ' Text 255 is not above 255 and is passed through unchanged.
            If TextBox545.Text > 255 Then
                networkId = 255
            Else
                networkId = TextBox545.Text
            End If

            Dim byte6 As String = (baudBits + parityBits + airRateBits)
            Dim byte7 As String = (packetSizeBits + powerBits + channelRssiBits)
            Dim channel As String = Mid(ComboBox5.Text, 1, 2)
            Dim byte9 As String = (worCycleBits + worRoleBits + lbtBits + relayBits + tranModeBits + dataRssiBits)

            ' Fields 0 to 2 are always 192, 0 and 9, and the last two are always 0; only the nine
            ' fields in between depend on the form.
            Dim command As String = "192,0,9," & idHigh & "," & idLow & "," & networkId & "," & byte6 & "," & byte7 & "," & channel & "," & byte9 & ",0,0"
            Dim fields() As String = Split(command, ",", -1)

            If fields.Length <= 1 OrElse Not RightMsg(fields) Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If

            Timer1.Start()

            Dim fieldCount As Integer = fields.Length
            Dim request(fieldCount - 1) As Byte
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next

            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                RS232.ReadTimeout = 500
                RS232.Open()

                RS232.Write(request, 0, request.Length)

                bytesRead = 0
                Dim received As Integer = 0
                Do
                    ' Each Read asks for at most 50 bytes, so a longer reply comes in over several
                    ' passes; 70 waiting bytes give 50 and then 20, with received ending at 70.
                    bytesRead = RS232.Read(reply, received, 50)
                    received = received + bytesRead
                    If bytesRead > 0 Then

                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                TextBox548.Text = ""
                If showRaw Then
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text += reply(i) & ","
                    Next

                    TextBox548.Text = bytesRead
                Else
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communication!"
                    For i = 0 To received - 1
                        TextBox548.Text += reply(i) & ","
                    Next
                End If
                RS232.Close()


            Catch ex As TimeoutException
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Read Timeout"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            Catch ex As Exception
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Puts the module's settings back to the ones the form starts with, on the US band, and writes
    ''' them to the module as Set does.
    ''' </summary>
    Private Sub Button397_Click(sender As Object, e As EventArgs) Handles Button397.Click
        ' Both texts pass the IsNumeric check in Button398_Click and give idHigh 0, idLow 0 and
        ' networkId 0.
        TextBox547.Text = "0"
        TextBox545.Text = "0"
        ' 9600bps, 8N1, 2.4Kbps, 240Bytes, 30dBm and 2000ms; the other lists on their first item.
        ComboBox122.SelectedIndex = 3
        ComboBox120.SelectedIndex = 0
        ComboBox121.SelectedIndex = 2
        ComboBox119.SelectedIndex = 0
        ComboBox116.SelectedIndex = 0
        ' ComboBox117 index 3 makes byte9 3 while every flag list is on index 0.
        ComboBox117.SelectedIndex = 3
        ComboBox118.SelectedIndex = 0
        ComboBox123.SelectedIndex = 0
        ComboBox124.SelectedIndex = 0
        ComboBox125.SelectedIndex = 0
        ComboBox126.SelectedIndex = 0
        ComboBox115.SelectedIndex = 0
        ' Channel 65, 915.125 MHz, the item RadioButton6_CheckedChanged selects.
        RadioButton6.Checked = True
        ' Set after RadioButton6, so index 13 is what ComboBox5 holds when Button398's handler
        ' takes the first two characters of its text.
        ComboBox5.SelectedIndex = 13
        ' PerformClick runs Button398_Click before this sub returns, and with RadioButton6 checked
        ' it takes the first branch; the values above give byte6 98, byte7 0 and byte9 3.
        Button398.PerformClick()
    End Sub

End Class

' Sends single request-and-reply exchanges to a device over the RS232 serial port and shows the
' result on the form, and fills a channel list for the chosen band. ReadRatePoint, ReadElc and
' ReadRate run the same steps. Each builds a request from the prefix typed in TextBox550 plus five
' fixed values, adds CRC.GetCRC's bytes, and opens the port with the settings in ComboBox114,
' ComboBox113 and ComboBox127. It then writes the request, collects the reply until the line goes
' quiet, and checks it with CRC.CheckCRC. All three share the status controls PictureBox1, Label21
' and TextBox548 and the tallies count, counts, ercrc, lost and other. The three RadioButton
' handlers rebuild ComboBox5 with a band's channels, and Button3 and Button4 start Timer2 after
' setting FUN and seq.
Imports System.IO.Ports
Imports System.Threading
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Performs one exchange whose fixed suffix ends in 215,0,2. On a good CRC, reply(3) selects
    ''' the matching entry in ComboBox1 and one of RadioButton3, RadioButton4 or RadioButton5.
    ''' </summary>
    Private Sub ReadRatePoint()
        ' Timer1 is stopped on entry and restarted only once the message passes the check. A
        ' refused message therefore returns with Timer1 still stopped.
        Timer1.Stop()
        ' count rises on every call, including refused ones, while counts, ercrc, lost and other
        ' each rise on one outcome of the exchange. The gap between count and their sum therefore
        ' grows with each refused message.
        count += 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fields() As String
        ' Every entry must be a whole number 0-255. An empty entry, such as one left by an empty
        ' TextBox550 or a doubled comma, is refused by the check below before any conversion.
        fields = Split(Me.TextBox550.Text + ",3,0,215,0,2", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""

            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        ' Example: TextBox550 holding "1" gives fields {"1","3","0","215","0","2"}, so fieldCount
        ' is 6 and request has 8 bytes.
        Dim fieldCount As Integer = fields.Length
        ' request(fieldCount + 1) gives fieldCount + 2 elements, so two bytes follow the parsed
        ' values, and the whole array is written.
        Dim request(fieldCount + 1) As Byte

        For i As Integer = 0 To fields.Length - 1
            ' Each text entry becomes a Byte by implicit conversion, so the request carries the
            ' numeric values, not their characters.
            request(i) = fields(i)
        Next
        ' GetCRC receives the array and the number of parsed values. Whatever the two slots after
        ' those values hold after this call goes out with the request.
        CRC.GetCRC(request, fieldCount)
        Dim received As Integer
        Dim crcOK As Boolean = False

        ' A port left open by an earlier call is closed first, because SerialPort refuses a
        ' PortName change while open. The settings below are then applied to a closed port.
        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            ' Port name, baud rate and read timeout come from the combo boxes, and the frame is
            ' fixed at 8 data bits, no parity, one stop bit. BaudRate and ReadTimeout convert the
            ' combo text implicitly, with ReadTimeout in milliseconds. Text that is not a number
            ' throws and ends in the "Other" branch.
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = ComboBox113.Text
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            ' The full array is written, the two trailing bytes included.
            RS232.Write(request, 0, request.Length)
            Dim bytesRead As Integer = 0
            received = 0
            Do
                ' Read blocks until at least one byte arrives or ReadTimeout expires; the timeout
                ' goes to the TimeoutException branch. Each call asks for up to 30 bytes at the
                ' running offset. reply holds 513 bytes, so once more than 483 have been collected
                ' the next read throws and counts as "Other".
                bytesRead = RS232.Read(reply, received, 30)
                received += bytesRead
                If bytesRead > 0 Then
                    ' The combo text is compared numerically. At 2400 baud or below the pause
                    ' passed to CRC.TimeDelay is 100, and above it 50, giving slower lines longer
                    ' to deliver the next bytes.
                    If ComboBox113.Text <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)

                    End If
                    ' bytesRead is reused to hold the count still waiting in the driver after the
                    ' pause. Zero ends the reply; otherwise the loop reads again at the new
                    ' offset. Example: 9 bytes arriving as 5 then 4 give received 5, then 9, then
                    ' an exit.
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then
                        Exit Do
                    End If
                End If
            Loop
            ' replyCRC receives two bytes that are shown beside the reply. Only replyCRC(0) and
            ' replyCRC(1) are ever displayed.
            crcOK = CRC.CheckCRC(reply, received, replyCRC)

            ' The text is cleared before either branch builds its line, so it never carries text
            ' from the previous call.
            TextBox548.Text = ""
            If crcOK = True Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                ' The reply is echoed as decimal bytes separated by commas, followed by the two
                ' replyCRC bytes and the verdict.
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","

                Next

                TextBox548.Text = TextBox548.Text + "(" & replyCRC(0) & ")," + "(" & replyCRC(1) & ")"

                TextBox548.Text = TextBox548.Text + "(Right CRC)"
                counts += 1
                ' Only the values 0, 1 and 2 are mapped, each to a ComboBox1 index and a radio
                ' button. Any other value leaves both controls unchanged while the exchange still
                ' counts as good.
                If reply(3) = 0 Then
                    ComboBox1.SelectedIndex = 0
                    RadioButton3.Checked = True
                ElseIf reply(3) = 1 Then
                    ComboBox1.SelectedIndex = 1
                    RadioButton4.Checked = True
                ElseIf reply(3) = 2 Then
                    ComboBox1.SelectedIndex = 2

                    RadioButton5.Checked = True
                End If

            Else
                ' On a bad CRC the verdict "(ERROR CRC)" is written before the bytes, the reverse
                ' of the success order, and ercrc is counted.
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","

                Next

                TextBox548.Text = TextBox548.Text + "(" & replyCRC(0) & ")," + "(" & replyCRC(1) & ")"
                ercrc += 1
            End If

            ' The port is closed on both CRC paths, so every call opens and configures it afresh.
            RS232.Close()


        Catch ex As TimeoutException

            ' On a timeout the text is replaced by "Read Timeout" alone, so any bytes already
            ' received are not shown, and lost is counted.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            PictureBox1.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            Label21.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
            lost += 1


        Catch ex As Exception
            ' Every other failure lands here and counts as other: a bad port name, non-numeric
            ' combo text, a failed Open, or a Read past the end of reply.
            PictureBox1.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            Label21.BackColor = Color.Red
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
            other += 1


        End Try
    End Sub
    ''' <summary>
    ''' Same exchange as ReadRatePoint, with the fixed suffix ending in 52,0,1. On a good CRC, one
    ''' bit of reply(4) chooses between the two settings shown in ComboBox2 and RadioButton1 and
    ''' RadioButton2.
    ''' </summary>
    Private Sub ReadElc()
        Timer1.Stop()
        count += 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fields() As String
        fields = Split(Me.TextBox550.Text + ",3,0,52,0,1", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""

            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        Dim request(fieldCount + 1) As Byte

        For i As Integer = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        CRC.GetCRC(request, fieldCount)
        Dim received As Integer
        Dim crcOK As Boolean = False

        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = ComboBox113.Text
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            Dim bytesRead As Integer = 0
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
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK = True Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","

                Next

                TextBox548.Text = TextBox548.Text + "(" & replyCRC(0) & ")," + "(" & replyCRC(1) & ")"

                TextBox548.Text = TextBox548.Text + "(Right CRC)"
                counts += 1
                Dim bits4 As String
                ' reply(4) becomes an eight-character binary string, most significant bit first,
                ' so its third character is the bit worth 32. Example: reply(4) = 37 gives
                ' "00100101", whose third character is "1".
                bits4 = Convert.ToString(reply(4), 2).PadLeft(8, "0"c)

                ' Character "0" selects ComboBox2 index 1 and RadioButton2, and "1" selects index
                ' 0 and RadioButton1. The single character is compared with a number by implicit
                ' conversion.
                If Mid(bits4, 3, 1) = 0 Then
                    ComboBox2.SelectedIndex = 1
                    RadioButton2.Checked = True
                ElseIf Mid(bits4, 3, 1) = 1 Then
                    ComboBox2.SelectedIndex = 0
                    RadioButton1.Checked = True
                End If

            Else
                PictureBox1.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                Label21.BackColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","

                Next

                TextBox548.Text = TextBox548.Text + "(" & replyCRC(0) & ")," + "(" & replyCRC(1) & ")"
                ercrc += 1
            End If

            RS232.Close()


        Catch ex As TimeoutException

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
    End Sub
    ''' <summary>
    ''' Same exchange with the fixed suffix ending in 208,0,1. On a good CRC, reply(3) and reply(4)
    ''' are shown in ComboBox3 as one 16-bit number.
    ''' </summary>
    Private Sub ReadRate()
        Timer1.Stop()
        count += 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fields() As String
        fields = Split(Me.TextBox550.Text + ",3,0,208,0,1", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""

            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Dim fieldCount As Integer = fields.Length
        Dim request(fieldCount + 1) As Byte

        For i As Integer = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        CRC.GetCRC(request, fieldCount)
        Dim received As Integer
        Dim crcOK As Boolean = False

        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = ComboBox113.Text
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            Dim bytesRead As Integer = 0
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
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            If crcOK = True Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","

                Next

                TextBox548.Text = TextBox548.Text + "(" & replyCRC(0) & ")," + "(" & replyCRC(1) & ")"

                TextBox548.Text = TextBox548.Text + "(Right CRC)"
                counts += 1

                ' reply(3) is the high byte and reply(4) the low byte. Example: 1 and 44 give 1 *
                ' 256 + 44 = 300, with a maximum of 65535. The Integer literal 256 makes the
                ' product Integer, so it cannot overflow a Byte.
                ComboBox3.Text = reply(3) * 256 + reply(4)
            Else
                PictureBox1.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                Label21.BackColor = Color.Red
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","

                Next

                TextBox548.Text = TextBox548.Text + "(" & replyCRC(0) & ")," + "(" & replyCRC(1) & ")"
                ercrc += 1
            End If

            RS232.Close()


        Catch ex As TimeoutException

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
    End Sub

    ''' <summary>
    ''' Starts Timer2 at a 900 ms interval and sets FUN to 9 and seq to 0, the form fields this
    ''' button contributes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Timer2.Start()
        Timer2.Interval = 900
        FUN = 9
        seq = 0

    End Sub
    ''' <summary>
    ''' Lists channels 52 to 78. Each entry is the channel number, two spaces, a fullwidth bar and
    ''' the frequency 850.125 + channel MHz, so code that reads an entry back must split on that
    ''' bar.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        ' CheckedChanged also fires for the button being cleared. The Checked test makes only the
        ' newly chosen button rebuild the list.
        If RadioButton6.Checked Then
            ' The list is cleared first so that switching bands replaces the entries instead of
            ' adding to them.
            ComboBox5.Items.Clear()
            ComboBox5.Items.Add("52  ｜902.125Mhz")
            ComboBox5.Items.Add("53  ｜903.125Mhz")
            ComboBox5.Items.Add("54  ｜904.125Mhz")
            ComboBox5.Items.Add("55  ｜905.125Mhz")
            ComboBox5.Items.Add("56  ｜906.125Mhz")
            ComboBox5.Items.Add("57  ｜907.125Mhz")
            ComboBox5.Items.Add("58  ｜908.125Mhz")
            ComboBox5.Items.Add("59  ｜909.125Mhz")
            ComboBox5.Items.Add("60  ｜910.125Mhz")
            ComboBox5.Items.Add("61  ｜911.125Mhz")
            ComboBox5.Items.Add("62  ｜912.125Mhz")
            ComboBox5.Items.Add("63  ｜913.125Mhz")
            ComboBox5.Items.Add("64  ｜914.125Mhz")
            ComboBox5.Items.Add("65  ｜915.125Mhz")
            ComboBox5.Items.Add("66  ｜916.125Mhz")
            ComboBox5.Items.Add("67  ｜917.125Mhz")
            ComboBox5.Items.Add("68  ｜918.125Mhz")
            ComboBox5.Items.Add("69  ｜919.125Mhz")
            ComboBox5.Items.Add("70  ｜920.125Mhz")
            ComboBox5.Items.Add("71  ｜921.125Mhz")
            ComboBox5.Items.Add("72  ｜922.125Mhz")
            ComboBox5.Items.Add("73  ｜923.125Mhz")
            ComboBox5.Items.Add("74  ｜924.125Mhz")
            ComboBox5.Items.Add("75  ｜925.125Mhz")
            ComboBox5.Items.Add("76  ｜926.125Mhz")
            ComboBox5.Items.Add("77  ｜927.125Mhz")
            ComboBox5.Items.Add("78  ｜928.125Mhz")
            ' Index 13 of this 27-entry list is channel 65, 915.125 MHz.
            ComboBox5.SelectedIndex = 13
        End If

    End Sub

    ''' <summary>
    ''' Lists channels 13 to 20, 863.125 to 870.125 MHz, following the same channel-to-frequency
    ''' rule and entry layout as the other bands.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked Then
            ComboBox5.Items.Clear()
            ComboBox5.Items.Add("13  ｜863.125Mhz")
            ComboBox5.Items.Add("14  ｜864.125Mhz")
            ComboBox5.Items.Add("15  ｜865.125Mhz")
            ComboBox5.Items.Add("16  ｜866.125Mhz")
            ComboBox5.Items.Add("17  ｜867.125Mhz")
            ComboBox5.Items.Add("18  ｜868.125Mhz")
            ComboBox5.Items.Add("19  ｜869.125Mhz")
            ComboBox5.Items.Add("20  ｜870.125Mhz")
            ' Index 5 of these 8 entries is channel 18, 868.125 MHz.
            ComboBox5.SelectedIndex = 5
        End If
    End Sub

    ''' <summary>
    ''' Lists every channel from 0 to 80, 850.125 to 930.125 MHz, which covers the channels of both
    ''' other bands.
    ''' </summary>
    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged

        If RadioButton8.Checked Then
            ComboBox5.Items.Clear()
            ComboBox5.Items.Add("0  ｜850.125Mhz")
            ComboBox5.Items.Add("1  ｜851.125Mhz")
            ComboBox5.Items.Add("2  ｜852.125Mhz")
            ComboBox5.Items.Add("3  ｜853.125Mhz")
            ComboBox5.Items.Add("4  ｜854.125Mhz")
            ComboBox5.Items.Add("5  ｜855.125Mhz")
            ComboBox5.Items.Add("6  ｜856.125Mhz")
            ComboBox5.Items.Add("7  ｜857.125Mhz")
            ComboBox5.Items.Add("8  ｜858.125Mhz")
            ComboBox5.Items.Add("9  ｜859.125Mhz")
            ComboBox5.Items.Add("10  ｜860.125Mhz")
            ComboBox5.Items.Add("11  ｜861.125Mhz")
            ComboBox5.Items.Add("12  ｜862.125Mhz")
            ComboBox5.Items.Add("13  ｜863.125Mhz")
            ComboBox5.Items.Add("14  ｜864.125Mhz")
            ComboBox5.Items.Add("15  ｜865.125Mhz")
            ComboBox5.Items.Add("16  ｜866.125Mhz")
            ComboBox5.Items.Add("17  ｜867.125Mhz")
            ComboBox5.Items.Add("18  ｜868.125Mhz")
            ComboBox5.Items.Add("19  ｜869.125Mhz")
            ComboBox5.Items.Add("20  ｜870.125Mhz")
            ComboBox5.Items.Add("21  ｜871.125Mhz")
            ComboBox5.Items.Add("22  ｜872.125Mhz")
            ComboBox5.Items.Add("23  ｜873.125Mhz")
            ComboBox5.Items.Add("24  ｜874.125Mhz")
            ComboBox5.Items.Add("25  ｜875.125Mhz")
            ComboBox5.Items.Add("26  ｜876.125Mhz")
            ComboBox5.Items.Add("27  ｜877.125Mhz")
            ComboBox5.Items.Add("28  ｜878.125Mhz")
            ComboBox5.Items.Add("29  ｜879.125Mhz")
            ComboBox5.Items.Add("30  ｜880.125Mhz")
            ComboBox5.Items.Add("31  ｜881.125Mhz")
            ComboBox5.Items.Add("32  ｜882.125Mhz")
            ComboBox5.Items.Add("33  ｜883.125Mhz")
            ComboBox5.Items.Add("34  ｜884.125Mhz")
            ComboBox5.Items.Add("35  ｜885.125Mhz")
            ComboBox5.Items.Add("36  ｜886.125Mhz")
            ComboBox5.Items.Add("37  ｜887.125Mhz")
            ComboBox5.Items.Add("38  ｜888.125Mhz")
            ComboBox5.Items.Add("39  ｜889.125Mhz")
            ComboBox5.Items.Add("40  ｜890.125Mhz")
            ComboBox5.Items.Add("41  ｜891.125Mhz")
            ComboBox5.Items.Add("42  ｜892.125Mhz")
            ComboBox5.Items.Add("43  ｜893.125Mhz")
            ComboBox5.Items.Add("44  ｜894.125Mhz")
            ComboBox5.Items.Add("45  ｜895.125Mhz")
            ComboBox5.Items.Add("46  ｜896.125Mhz")
            ComboBox5.Items.Add("47  ｜897.125Mhz")
            ComboBox5.Items.Add("48  ｜898.125Mhz")
            ComboBox5.Items.Add("49  ｜899.125Mhz")
            ComboBox5.Items.Add("50  ｜900.125Mhz")
            ComboBox5.Items.Add("51  ｜901.125Mhz")
            ComboBox5.Items.Add("52  ｜902.125Mhz")
            ComboBox5.Items.Add("53  ｜903.125Mhz")
            ComboBox5.Items.Add("54  ｜904.125Mhz")
            ComboBox5.Items.Add("55  ｜905.125Mhz")
            ComboBox5.Items.Add("56  ｜906.125Mhz")
            ComboBox5.Items.Add("57  ｜907.125Mhz")
            ComboBox5.Items.Add("58  ｜908.125Mhz")
            ComboBox5.Items.Add("59  ｜909.125Mhz")
            ComboBox5.Items.Add("60  ｜910.125Mhz")
            ComboBox5.Items.Add("61  ｜911.125Mhz")
            ComboBox5.Items.Add("62  ｜912.125Mhz")
            ComboBox5.Items.Add("63  ｜913.125Mhz")
            ComboBox5.Items.Add("64  ｜914.125Mhz")
            ComboBox5.Items.Add("65  ｜915.125Mhz")
            ComboBox5.Items.Add("66  ｜916.125Mhz")
            ComboBox5.Items.Add("67  ｜917.125Mhz")
            ComboBox5.Items.Add("68  ｜918.125Mhz")
            ComboBox5.Items.Add("69  ｜919.125Mhz")
            ComboBox5.Items.Add("70  ｜920.125Mhz")
            ComboBox5.Items.Add("71  ｜921.125Mhz")
            ComboBox5.Items.Add("72  ｜922.125Mhz")
            ComboBox5.Items.Add("73  ｜923.125Mhz")
            ComboBox5.Items.Add("74  ｜924.125Mhz")
            ComboBox5.Items.Add("75  ｜925.125Mhz")
            ComboBox5.Items.Add("76  ｜926.125Mhz")
            ComboBox5.Items.Add("77  ｜927.125Mhz")
            ComboBox5.Items.Add("78  ｜928.125Mhz")
            ComboBox5.Items.Add("79  ｜929.125Mhz")
            ComboBox5.Items.Add("80  ｜930.125Mhz")
            ' Defaults to the first entry, channel 0, 850.125 MHz.
            ComboBox5.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Starts Timer2 at a 1000 ms interval and sets FUN to 11 and seq to 0, the form fields this
    ''' button contributes.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Timer2.Start()
        Timer2.Interval = 1000
        FUN = 11
        seq = 0
    End Sub

End Class

' Sends one fixed command frame to a meter over the serial port and shows the reply, in five
' procedures that differ only in the decimal fields appended to the address typed in TextBox550.
' Each one stops Timer1, counts the attempt, splits the text and its suffix into fields, lets
' RightMsg vet them, and turns them into bytes with two spare trailing slots for CRC.GetCRC to
' work on. It then reopens RS232 with settings from ComboBox114, ComboBox113 and ComboBox127,
' writes the request, and reads until the line goes quiet. CRC.CheckCRC judges the reply, which is
' written to TextBox548. The form-level counters count, counts, ercrc, lost and other are shared
' by all five procedures and tally attempts, good replies, bad checksums, timeouts and other
' failures.
Option Explicit On

Imports System.Threading
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



#Region "AMR130-R North American Protocol"
    ''' <summary>
    ''' 7.2.3 附加帧
    ''' </summary>
    Private Sub AMR130RAddClose()
        ' Every call adds one to count, even a call whose input is rejected below; the other four
        ' counters change only after the input has passed the check.
        Timer1.Stop()
        count = count + 1
        ' The numbers in brackets are upper bounds, so reply holds 513 bytes and replyCRC holds 3,
        ' of which only the first two are ever displayed.
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim bytesRead, fieldCount, received As Integer
        Dim request As Byte()
        Dim crcOK As Boolean

        '----------------------------------Check-------------------------------------------


        '4		0DH		发送命令帧		0xF2,0xF1,0x10,0x30,0x1A,0xF0,0x05,0x00,0x30,0xFF,0x00,0xXX,0xYY		结束		0xAA

        Dim fields() As String = Split(TextBox550.Text & ",5,0,48,255,0", ",")
        ' On rejection the method returns before Timer1 is started again, so Timer1 stays stopped
        ' and the port is not touched.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        Timer1.Start()
        '**************************** Send Data **********************************
        fieldCount = fields.Length
        ' New Byte(fieldCount + 1) has fieldCount + 2 elements. For the eight fields above that is
        ' ten bytes: the loop fills indexes 0 to 7, and indexes 8 and 9 start at zero. GetCRC is
        ' given the array and the count of 8, and all ten bytes are sent.
        request = New Byte(fieldCount + 1) {} '电表表号不包括CRC校验
        For i As Integer = 0 To fields.Length - 1
            ' Each field is converted from decimal text to a Byte, so the address must be
            ' comma-separated decimal values from 0 to 255. Anything else, including the empty
            ' field left by a trailing comma, is refused by the check above, so no failure counter
            ' is bumped.
            request(i) = fields(i)
        Next
        '---------命令------------设备ID-序列号-标识符-信息长度-crc结束-------------------------------
        '5,0	,5	,0,48	255	,0					
        '--------0路信号量------码流-功率因数------------CRC校验------------------------------------------------------
        CRC.GetCRC(request, fieldCount)

        ' SerialPort refuses a PortName change while the port is open, so a connection left open
        ' is closed before the settings are applied.
        If RS232.IsOpen Then
            RS232.Close()
        End If

        Try
            ' PortName, BaudRate and ReadTimeout come straight from combo box text. BaudRate and
            ' ReadTimeout rely on Visual Basic's implicit conversion, so non-numeric text raises
            ' InvalidCastException and ends up in the general handler as Other. ReadTimeout is in
            ' milliseconds.
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = ComboBox113.Text
            RS232.DataBits = 8
            RS232.Parity = Parity.None
            RS232.StopBits = StopBits.One
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            ' The whole request, including its two trailing bytes, goes out in a single write
            ' before any read starts.
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            While (True)
                ' Each Read appends up to 30 bytes at offset received. It blocks until at least
                ' one byte is available and throws TimeoutException if none arrives within
                ' ReadTimeout, which is how a silent device reaches the timeout handler. Once
                ' received exceeds 483, offset plus 30 is larger than the 513-byte buffer, and
                ' Read throws ArgumentException instead.
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' The end of a reply is found by a quiet gap: after each chunk the code
                    ' pauses, then stops if nothing more is waiting. The longer pause applies at
                    ' 2400 baud or below. With 8 data bits, no parity and one stop bit, each byte
                    ' takes 10 bits, so 2400 baud carries 240 bytes a second against 960 at 9600.
                    If ComboBox113.Text <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    ' If more bytes are already buffered, the loop reads again and that Read
                    ' returns at once. A timeout therefore normally comes from the first Read,
                    ' before any reply byte has arrived.
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then
                        Exit While
                    End If
                End If
            End While

            ' reply is a fresh local array, so anything past the received length is zero.
            ' CheckCRC's first two output bytes are shown in parentheses after the reply in both
            ' branches.
            crcOK = CRC.CheckCRC(reply, received, replyCRC)

            ' The box is cleared once here, so each branch below builds its text from empty.
            TextBox548.Text = ""

            ' A reply of 1,2 with check bytes 3 and 4 shows as 1,2,(3),(4)(Right CRC) in black.
            ' With a bad check the same data shows as (ERROR CRC)1,2,(3),(4) in red, so the tag's
            ' position also marks the outcome.
            If crcOK = True Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For i As Integer = 0 To received - 1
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
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                ' Exactly one of counts or ercrc rises per completed read, depending only on the
                ' CheckCRC result.
                ercrc = ercrc + 1
            End If
            ' Each handler below also calls Close, so the port is released however the exchange
            ' ends.
            RS232.Close()
        Catch ex As TimeoutException


            ' A timeout discards any partial display and counts the call in lost; no reply bytes
            ' are shown.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            PictureBox1.BackColor = Color.Red
            Label21.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            TextBox548.Text = TextBox548.Text & "Read Timeout"
            lost = lost + 1
        Catch ex As Exception

            ' Any other exception, such as a port that cannot be opened, a bad combo value or the
            ' buffer limit noted above, is counted in other. Only the word Other is shown, and the
            ' exception text is not displayed.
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
    ''' 7.3 变量交换 / 功率因数
    ''' </summary>
    Private Sub AMR130RDecOpen()
        ' Same sequence and counter rules as AMR130RAddClose; only the appended fields differ.
        Timer1.Stop()
        count = count + 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim bytesRead, fieldCount, received As Integer
        Dim request As Byte()
        Dim crcOK As Boolean

        '----------------------------------Check-------------------------------------------


        '6        0DH        发送命令帧     0XF2,0XF1,0X10 ,0X30 ,0X39 ,0XF0 ,0X05 ,0X00 ,0X39 ,0X00 ,00 ,0XXX,0XYY        读取功率因数        　   ---

        Dim fields() As String = Split(TextBox550.Text & ",5,0,57,0,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        Timer1.Start()
        '**************************** Send Data **********************************
        fieldCount = fields.Length
        ' Same sizing as before: fieldCount + 2 bytes, with the last two left at zero for GetCRC.
        request = New Byte(fieldCount + 1) {} '电表表号不包括CRC校验
        For i As Integer = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        '---------命令------------设备ID-序列号-标识符-信息长度-crc结束-------------------------------
        '5,0	,5	,0,57	0	,0					
        '--------0路信号量------码流-功率因数------------CRC校验------------------------------------------------------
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
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            While (True)
                ' Quiet-gap read as above: chunks of up to 30 bytes, ending when nothing is
                ' waiting after the pause.
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If ComboBox113.Text <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then
                        Exit While
                    End If
                End If
            End While

            crcOK = CRC.CheckCRC(reply, received, replyCRC)

            TextBox548.Text = ""

            ' Display and counters follow the same pattern as the first procedure: counts on a
            ' good check, ercrc on a bad one.
            If crcOK = True Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For i As Integer = 0 To received - 1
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
                For i As Integer = 0 To received - 1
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
            ' Timeouts from this frame share the lost counter with the other four procedures, so
            ' the counters cannot tell which command failed.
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
    ''' 7.3 变量交换 / 总功率因数
    ''' </summary>
    Private Sub AMR130RDec0()
        ' This and the next two procedures send a longer frame with the appended fields
        ' 16,0,57,0,1,2,x,0, where x is 0 here, 1 in AMR130RDec1 and 2 in AMR130RDec2; nothing
        ' else differs.
        Timer1.Stop()
        count = count + 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim bytesRead, fieldCount, received As Integer
        Dim request As Byte()
        Dim crcOK As Boolean

        '----------------------------------Check-------------------------------------------


        '6        0DH        发送命令帧     0XF2,0XF1,0X10 ,0X30 ,0X39 ,0XF0 ,0X05 ,0X00 ,0X39 ,0X00 ,00 ,0XXX,0XYY        读取功率因数        　   ---

        Dim fields() As String = Split(TextBox550.Text & ",16,0,57,0,1,2,0,0 ", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        Timer1.Start()
        '**************************** Send Data **********************************
        fieldCount = fields.Length
        ' For eleven fields this allocates thirteen bytes; indexes 11 and 12 start at zero before
        ' GetCRC is called with 11.
        request = New Byte(fieldCount + 1) {} '电表表号不包括CRC校验
        For i As Integer = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        '---------命令------------设备ID-序列号-标识符-信息长度-crc结束-------------------------------
        '10,0	,5	,0,65	0	,7	00 00 39 00 01 	00 		0 0 					
        '--------命令长度---0路信号量------码流-变量种类--测量项数-变量标识---000000 + 00------------CRC校验------------------------------------------------------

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
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            While (True)
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' The baud threshold is checked again on every chunk against the combo text,
                    ' not against RS232.BaudRate.
                    If ComboBox113.Text <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then
                        Exit While
                    End If
                End If
            End While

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
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                ' counts rises only on a good check. Dividing it by count gives the share of all
                ' attempts, rejected inputs included, that got a valid reply.
                counts = counts + 1
            Else
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i As Integer = 0 To received - 1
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
            ' A failure here leaves TextBox548 showing only Other, with no trace of which of the
            ' five frames was sent.
            other = other + 1

        End Try


    End Sub

    ''' <summary>
    ''' 7.3 变量交换 / A相功率因数
    ''' </summary>
    Private Sub AMR130RDec1()
        ' Identical to AMR130RDec0 except that the seventh appended field is 1.
        Timer1.Stop()
        count = count + 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim bytesRead, fieldCount, received As Integer
        Dim request As Byte()
        Dim crcOK As Boolean

        '----------------------------------Check-------------------------------------------


        '6        0DH        发送命令帧     0XF2,0XF1,0X10 ,0X30 ,0X39 ,0XF0 ,0X05 ,0X00 ,0X39 ,0X00 ,00 ,0XXX,0XYY        读取功率因数        　   ---

        Dim fields() As String = Split(TextBox550.Text & ",16,0,57,0,1,2,1,0 ", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        Timer1.Start()
        '**************************** Send Data **********************************
        fieldCount = fields.Length
        request = New Byte(fieldCount + 1) {} '电表表号不包括CRC校验
        For i As Integer = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        '---------命令------------设备ID-序列号-标识符-信息长度-crc结束-------------------------------
        '10,0	,5	,0,65	0	,7	00 00 39 00 01 	01 		0 0 					
        '--------命令长度---0路信号量------码流-变量种类--测量项数-变量标识---000000 + 00------------CRC校验------------------------------------------------------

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
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            While (True)
                ' Same 30-byte chunking and 513-byte limit as the other procedures.
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If ComboBox113.Text <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then
                        Exit While
                    End If
                End If
            End While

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
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"

                counts = counts + 1
            Else
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                ercrc = ercrc + 1
            End If
            ' The port is closed after the display is written, so a later call finds it shut and
            ' only needs to open it.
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


    ''' <summary>
    ''' 7.3 变量交换 / B相功率因数
    ''' </summary>
    Private Sub AMR130RDec2()
        ' Identical to AMR130RDec0 except that the seventh appended field is 2.
        Timer1.Stop()
        count = count + 1
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim bytesRead, fieldCount, received As Integer
        Dim request As Byte()
        Dim crcOK As Boolean

        '----------------------------------Check-------------------------------------------


        '6        0DH        发送命令帧     0XF2,0XF1,0X10 ,0X30 ,0X39 ,0XF0 ,0X05 ,0X00 ,0X39 ,0X00 ,00 ,0XXX,0XYY        读取功率因数        　   ---

        Dim fields() As String = Split(TextBox550.Text & ",16,0,57,0,1,2,2,0 ", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        Timer1.Start()
        '**************************** Send Data **********************************
        fieldCount = fields.Length
        request = New Byte(fieldCount + 1) {} '电表表号不包括CRC校验
        For i As Integer = 0 To fields.Length - 1
            request(i) = fields(i)
        Next
        '---------命令------------设备ID-序列号-标识符-信息长度-crc结束-------------------------------
        '10,0	,5	,0,65	0	,7	00 00 39 00 01 	02 		0 0 					
        '--------命令长度---0路信号量------码流-变量种类--测量项数-变量标识---000000 + 00------------CRC校验------------------------------------------------------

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
            RS232.ReadTimeout = ComboBox127.Text
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            While (True)
                ' Same quiet-gap loop as the other procedures; only a first Read with no reply at
                ' all leads to the timeout path.
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If ComboBox113.Text <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then
                        Exit While
                    End If
                End If
            End While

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
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"

                counts = counts + 1
            Else
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i As Integer = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                ercrc = ercrc + 1
            End If
            ' Reached only after the reply has been checked and displayed, whichever branch ran.
            RS232.Close()
        Catch ex As TimeoutException


            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            PictureBox1.BackColor = Color.Red
            Label21.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            TextBox548.Text = TextBox548.Text & "Read Timeout"
            ' As in every procedure here, a timeout adds to lost and leaves the other outcome
            ' counters unchanged.
            lost = lost + 1
        Catch ex As Exception

            PictureBox1.BackColor = Color.Red
            Label21.BackColor = Color.Red
            Label21.Text = "Device Communication failed!"
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
            ' Counted in other, the same counter every procedure in this file uses for failures
            ' that are neither timeouts nor checksum errors.
            other = other + 1

        End Try

    End Sub



#End Region

End Class

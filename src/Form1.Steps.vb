' Exchanges short request frames with a device over a serial port and shows each reply's bytes and
' CRC verdict in TextBox548. Each frame is the address text from TextBox550 plus fixed fields.
' Every exchange method here takes the same path: stop Timer1, build and check the fields, convert
' them to bytes, pass them to CRC.GetCRC, reopen RS232 with settings from the combo boxes, write,
' read until the line goes quiet, then test the reply with CRC.CheckCRC and color a status
' control. The step buttons set FUN to pick a sequence and reset seq, and Timer2_Tick then runs
' one step per tick, so the exchanges in a sequence come about a second apart on the UI thread.
' RS232, CRC, FUN, seq and the tally counters are form fields shared by all of these methods.
Imports System.IO.Ports
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " VAR"

    ''' <summary>
    ''' One port object serves each exchange method here: it is closed, given the settings, opened,
    ''' and closed again on success and in both catch branches.
    ''' </summary>
    Dim RS232 As New System.IO.Ports.SerialPort

    ''' <summary>
    ''' Shared by the exchange methods: GetCRC is handed each request before it is written, CheckCRC
    ''' each reply, and TimeDelay spaces the reads.
    ''' </summary>
    Dim CRC As New CRC
    ''' <summary>
    ''' Step index within the sequence chosen by FUN; Timer2_Tick advances it by one per tick, and
    ''' the step buttons reset it to 0.
    ''' </summary>
    Private seq As Integer
    ''' <summary>
    ''' Selects the sequence Timer2_Tick runs; the step buttons here set 0 to 5, and the tick
    ''' handler also has sequences for 6 to 11.
    ''' </summary>
    Private FUN As Integer
    ''' <summary>
    ''' Tallies kept by AMR130RBROpen: count per call, counts per right CRC, ercrc per wrong CRC,
    ''' lost per read timeout, other per any other exception.
    ''' </summary>
    Private count As Long, counts As Long, lost As Long, other As Long, ercrc As Long

    ''' <summary>
    ''' Tells whether every field of a request converts to a Byte, a whole number from 0 to 255, as
    ''' the requests convert them before they are sent. The checks show "Please Enter right msg"
    ''' when one does not.
    ''' </summary>
    Private Function RightMsg(ByVal fields() As String) As Boolean
        ' The converted array is thrown away; only whether some CByte throws matters.
        ' "1,5,0,59,255,0" gives True, while "256" in any field throws OverflowException and gives
        ' False. Text such as "2.6" converts by rounding to 3 and so passes.
        Try
            Array.ConvertAll(fields, Function(field) CByte(field))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region " Button404"

    Private Sub Button404_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button404.Click
        ' Timer1 stays stopped when the message is refused, because Timer1.Start is only reached
        ' after the fields pass the check.
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields() As String
        Dim j As Integer
        Dim i As Integer
        ' Upper bound 512 gives 513 bytes; replyCRC has three slots, of which the display uses the
        ' first two.
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim crcOK As Boolean
        ' With address "1" this is "1,5,0,59,255,0". Text such as "1,2" in TextBox550 adds its own
        ' extra field, so the address box may carry several fields.
        fields = Split(TextBox550.Text & "," & "5,0,59,255,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()

            j = fields.Length
            ' Upper bound j + 1 gives j + 2 bytes, one per field plus two trailing slots. With
            ' address "1", fields holds 6 fields and request holds 8 bytes, with indices 6 and 7
            ' after the fields.
            Dim request(j + 1) As Byte
            For i = 0 To fields.Length - 1
                ' Each field converts implicitly to Byte, so it must be a whole number from 0 to
                ' 255. Empty or non-numeric text would raise InvalidCastException and larger values
                ' OverflowException, so the check above refuses them.
                request(i) = fields(i)
            Next
            ' j is the number of field bytes, not request.Length.
            CRC.GetCRC(request, j)
            ' SerialPort refuses a PortName change while open, so a port left open is closed
            ' before the new settings are applied.
            If (RS232.IsOpen = True) Then RS232.Close()
            Try
                ' Assign one by one.

                RS232.PortName = ComboBox114.Text
                ' BaudRate and ReadTimeout take the combo text by implicit conversion; text that
                ' is not a number throws InvalidCastException, which ends in the "Other" branch.
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One

                ' ReadTimeout is in milliseconds and bounds each Read in the loop below.
                RS232.ReadTimeout = ComboBox127.Text

                ' Open throws for a missing or busy port, which ends in "Other" with nothing
                ' written.
                RS232.Open()
                ' The whole array goes out, the two slots after the fields included.
                RS232.Write(request, 0, request.Length)
                bytesRead = 0
                i = 0
                Do
                    ' Read blocks until at least one byte arrives or ReadTimeout passes, then
                    ' throws TimeoutException, so a device that never answers lands in the timeout
                    ' branch. Bytes append at offset i, and reply holds 513 bytes. Once i passes
                    ' 483, offset plus count exceeds the buffer, Read throws ArgumentException,
                    ' and the exchange ends as "Other".
                    bytesRead = RS232.Read(reply, i, 30)
                    i += bytesRead
                    If bytesRead > 0 Then
                        ' The pause after each chunk lets more of the reply arrive before
                        ' BytesToRead is checked; at 2400 or below the value passed is 100, and at
                        ' 9600, for example, it is 50.
                        If CDbl(ComboBox113.Text) <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If
                        ' No bytes waiting after the pause is taken as the end of the reply;
                        ' otherwise the loop reads again at offset i. This value only decides that
                        ' exit, since the next Read overwrites it.
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                ' i is the total number of bytes received, so CheckCRC sees only the filled part
                ' of reply.
                crcOK = CRC.CheckCRC(reply, i, replyCRC)
                TextBox548.Text = ""
                If crcOK Then
                    Button404.BackColor = Color.Green
                    TextBox548.ForeColor = Color.Black
                    For j = 0 To i - 1
                        TextBox548.Text &= reply(j) & ","
                    Next
                    ' Output is the received bytes as decimal values, followed by the two replyCRC
                    ' values in parentheses.
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text &= "(Right CRC)"
                Else
                    Button404.BackColor = Color.Red
                    TextBox548.ForeColor = Color.Red
                    ' On a wrong CRC the marker comes first and the bytes follow, the reverse of
                    ' the right-CRC layout.
                    TextBox548.Text &= "(ERROR CRC)"
                    For j = 0 To i - 1
                        TextBox548.Text &= reply(j) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                End If


                RS232.Close()

            Catch TimeoutEx As TimeoutException

                ' Closing in each catch as well means the next exchange always starts from a
                ' closed port.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                Button404.BackColor = Color.Red
                TextBox548.Text &= "Read Timeout"
            Catch ex As Exception
                Button404.BackColor = Color.Red
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text &= "Other"
            End Try
        End If
    End Sub

#End Region

#Region "SETELC"

    ''' <summary>
    ''' Sends the same frame as Button404_Click except that the fifth tail field comes from the
    ''' radio buttons, 0 for RadioButton1 and 255 for RadioButton2, and shows the outcome on
    ''' PictureBox1. Timer2_Tick calls it at step 6 of FUN 11.
    ''' </summary>
    Private Sub SetELC()
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields() As String
        Dim j As Integer
        Dim i As Integer
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim crcOK As Boolean
        Dim elc As String

        If RadioButton1.Checked = True Then
            ' elc is a String, so 0 and &HFF enter the frame as the text "0" and "255".
            elc = 0
        ElseIf RadioButton2.Checked = True Then
            elc = &HFF
        End If
        ' With neither radio button checked, elc is Nothing and joins as an empty field.
        fields = Split(TextBox550.Text & "," & "5,0,59," & elc & ",0", ",")
        ' With neither button checked and address "1", the fields are "1,5,0,59,,0"; CByte of the
        ' empty field throws, so RightMsg refuses the message and nothing is sent.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()

            j = fields.Length
            Dim request(j + 1) As Byte
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next
            CRC.GetCRC(request, j)
            If (RS232.IsOpen = True) Then RS232.Close()
            Try
                ' Assign one by one.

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
                Do
                    bytesRead = RS232.Read(reply, i, 30)
                    i += bytesRead
                    If bytesRead > 0 Then
                        If CDbl(ComboBox113.Text) <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                crcOK = CRC.CheckCRC(reply, i, replyCRC)
                TextBox548.Text = ""
                If crcOK Then

                    PictureBox1.BackColor = Color.Green
                    TextBox548.ForeColor = Color.Black
                    For j = 0 To i - 1
                        TextBox548.Text &= reply(j) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text &= "(Right CRC)"
                Else
                    PictureBox1.BackColor = Color.Red
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text &= "(ERROR CRC)"
                    For j = 0 To i - 1
                        TextBox548.Text &= reply(j) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                End If


                RS232.Close()

            Catch TimeoutEx As TimeoutException

                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                PictureBox1.BackColor = Color.Red
                TextBox548.Text &= "Read Timeout"
            Catch ex As Exception
                PictureBox1.BackColor = Color.Red
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text &= "Other"
            End Try
        End If

    End Sub


#End Region

#Region " Steps"



    ''' <summary>
    ''' Each step button picks a sequence through FUN and resets seq to 0. The first step runs on
    ''' the first Timer2 tick, about 1000 ms after the click, not at the click itself. A click
    ''' during a running sequence restarts it from step 0 with the new FUN.
    ''' </summary>
    Private Sub Button409_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button409.Click
        ' 使用开始节拍器
        Timer2.Start()
        ' 设置时间间隔
        Timer2.Interval = 1000
        FUN = 0
        seq = 0
    End Sub

    Private Sub Button408_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button408.Click
        ' 使用开始节拍器
        Timer2.Start()
        ' 设置时间间隔
        Timer2.Interval = 1000
        FUN = 1
        seq = 0
    End Sub

    Private Sub Button412_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button412.Click
        ' 使用开始节拍器
        Timer2.Start()
        ' 设置时间间隔
        Timer2.Interval = 1000
        FUN = 2
        seq = 0
    End Sub

    Private Sub Button411_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button411.Click
        ' 使用开始节拍器
        Timer2.Start()
        ' 设置时间间隔
        Timer2.Interval = 1000
        FUN = 3
        seq = 0
    End Sub

    Private Sub Button410_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button410.Click
        ' 使用开始节拍器
        Timer2.Start()
        ' 设置时间间隔
        Timer2.Interval = 1000
        FUN = 4
        seq = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Timer2.Start()
        Timer2.Interval = 1000
        FUN = 5
        seq = 0
    End Sub

    ''' <summary>
    ''' A tick runs the call for the current seq in the block matching FUN and then advances seq, so
    ''' steps are spaced by Timer2.Interval. Tick handlers run on the UI thread, so a step blocked
    ''' in a serial read holds back the next tick and the form. With FUN 0: tick 1 calls
    ''' AMR130RBROpen, tick 2 AMR130WrBR, tick 3 AMR130RBRClose, and tick 4 stops Timer2.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' 刷新函数
        If FUN = 0 Then
            If seq = 0 Then
                AMR130RBROpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130WrBR()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RBRClose()
                seq = 3
            ElseIf seq = 3 Then
                ' The final tick only stops the timer; seq stays 3, so a Timer2.Start without a
                ' reset would stop again on the next tick.
                Timer2.Stop()
            End If
        End If

        ' 刷新函数1
        If FUN = 1 Then
            If seq = 0 Then
                AMR130RAddOpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130WrAdd()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RAddClose()
                seq = 3
            ElseIf seq = 3 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数2
        If FUN = 2 Then
            If seq = 0 Then
                AMR130RDecOpen()
                seq = 1
            ElseIf seq = 1 Then
                ' FUN 2 to 5 share AMR130RDecOpen and AMR130RDecClose and differ only in this
                ' middle call: AMR130RDec0, AMR130RDec1, AMR130RDec2 or AMR130RDec.
                AMR130RDec0()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RDecClose()
                seq = 3
            ElseIf seq = 3 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数3
        If FUN = 3 Then
            If seq = 0 Then
                AMR130RDecOpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130RDec1()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RDecClose()
                seq = 3
            ElseIf seq = 3 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数4
        If FUN = 4 Then
            If seq = 0 Then
                AMR130RDecOpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130RDec2()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RDecClose()
                seq = 3
            ElseIf seq = 3 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数5
        If FUN = 5 Then
            If seq = 0 Then
                AMR130RDecOpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130RDec()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RDecClose()
                seq = 3
            ElseIf seq = 3 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数6
        If FUN = 6 Then
            If seq = 0 Then
                AMR130RrateOpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130RrateWrite()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RrateClose()
                seq = 3
            ElseIf seq = 3 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数7
        If FUN = 7 Then
            ' FUN 7 takes eight ticks: open, AMR130WrBR961, AMR130WrBR962 on two ticks in a row,
            ' close, WSC500A, a click of Button399, then the stop.
            If seq = 0 Then
                AMR130RBROpen1()
                seq = 1
            ElseIf seq = 1 Then
                AMR130WrBR961()
                seq = 2
            ElseIf seq = 2 Then
                AMR130WrBR962()
                seq = 3
            ElseIf seq = 3 Then
                AMR130WrBR962()
                seq = 4
            ElseIf seq = 4 Then
                AMR130RBRClose1()
                seq = 5
            ElseIf seq = 5 Then
                WSC500A()
                seq = 6
            ElseIf seq = 6 Then
                ' PerformClick raises Button399's Click handler inside this tick, as a user click
                ' would.
                Button399.PerformClick()
                seq = 7
            ElseIf seq = 7 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数8
        If FUN = 8 Then
            ' FUN 8 runs BR961, BR481, BR241 and BR121 on four ticks and stops on the fifth.
            If seq = 0 Then
                BR961()
                seq = 1
            ElseIf seq = 1 Then
                BR481()
                seq = 2
            ElseIf seq = 2 Then
                BR241()
                seq = 3
            ElseIf seq = 3 Then
                BR121()
                seq = 4
            ElseIf seq = 4 Then
                Timer2.Stop()
            End If
        End If

        ' 刷新函数9
        If FUN = 9 Then
            ' ReadRatePoint runs twice in this sequence, at seq 1 and again at seq 4.
            If seq = 0 Then
                ReadAdd()
                seq = 1
            ElseIf seq = 1 Then
                ReadRatePoint()
                seq = 2
            ElseIf seq = 2 Then
                ReadElc()
                seq = 3
            ElseIf seq = 3 Then
                ReadPulseCount()
                seq = 4
            ElseIf seq = 4 Then
                ReadRatePoint()
                seq = 5
            ElseIf seq = 5 Then
                ReadRate()
                seq = 6
            ElseIf seq = 6 Then
                Timer2.Stop()
            End If
        End If

        ' FUN 10 runs the three FUN 0 steps and then the three FUN 6 steps, one per tick.
        If FUN = 10 Then
            If seq = 0 Then
                AMR130RBROpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130WrBR()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RBRClose()
                seq = 3
            ElseIf seq = 3 Then

                AMR130RrateOpen()
                seq = 4
            ElseIf seq = 4 Then
                AMR130RrateWrite()
                seq = 5
            ElseIf seq = 5 Then
                AMR130RrateClose()
                seq = 6
            ElseIf seq = 6 Then
            End If
        End If


        ' FUN 11 chains the FUN 1 address steps, the FUN 6 rate steps, SetELC and the FUN 5 steps,
        ' one per tick, and Timer2 stops on the eleventh tick.
        If FUN = 11 Then
            If seq = 0 Then
                AMR130RAddOpen()
                seq = 1
            ElseIf seq = 1 Then
                AMR130WrAdd()
                seq = 2
            ElseIf seq = 2 Then
                AMR130RAddClose()
                seq = 3
            ElseIf seq = 3 Then

                AMR130RrateOpen()
                seq = 4
            ElseIf seq = 4 Then
                AMR130RrateWrite()
                seq = 5
            ElseIf seq = 5 Then
                AMR130RrateClose()
                seq = 6
            ElseIf seq = 6 Then
                SetELC()
                seq = 7
            ElseIf seq = 7 Then
                'DecCheck
                AMR130RDecOpen()
                seq = 8
            ElseIf seq = 8 Then
                AMR130RDec()
                seq = 9
            ElseIf seq = 9 Then
                AMR130RDecClose()
                seq = 10
            ElseIf seq = 10 Then
                Timer2.Stop()
            End If
        End If
    End Sub
#End Region

#Region "AMR130RBROpen"
    ''' <summary>
    ''' Same exchange as Button404_Click with the tail 5,0,55,0,0. It also sets Label21 to
    ''' "Communicating!" or "Device Communication failed!" and updates the tallies. Timer2_Tick
    ''' calls it at step 0 of FUN 0 and FUN 10.
    ''' </summary>
    Private Sub AMR130RBROpen()
        Timer1.Stop()
        ' count rises before the message is checked. So count minus (counts + ercrc + lost +
        ' other) is the number of calls that never reached an outcome inside the Try, such as a
        ' message that the check refused.
        count = count + 1
        Dim bytesRead As Integer
        Dim fields() As String
        Dim j As Integer
        Dim i As Integer
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim crcOK As Boolean
        ' With address "1" this gives 1,5,0,55,0,0: six fields and an eight-byte request.
        fields = Split(TextBox550.Text & "," & "5,0,55,0,0", ",")
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
        Else
            Timer1.Start()

            j = fields.Length
            Dim request(j + 1) As Byte
            For i = 0 To fields.Length - 1
                request(i) = fields(i)
            Next
            CRC.GetCRC(request, j)
            If (RS232.IsOpen = True) Then RS232.Close()
            Try
                ' Assign one by one.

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
                Do
                    bytesRead = RS232.Read(reply, i, 30)
                    i += bytesRead
                    If bytesRead > 0 Then
                        If CDbl(ComboBox113.Text) <= 2400 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                crcOK = CRC.CheckCRC(reply, i, replyCRC)
                TextBox548.Text = ""
                If crcOK Then
                    Button409.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    TextBox548.ForeColor = Color.Black
                    For j = 0 To i - 1
                        TextBox548.Text &= reply(j) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    TextBox548.Text &= "(Right CRC)"
                    ' Only a right CRC raises counts; a wrong CRC raises ercrc in the other
                    ' branch.
                    counts = counts + 1
                Else
                    Button409.BackColor = Color.Red
                    Label21.BackColor = Color.Red
                    Label21.Text = "Device Communication failed!"
                    TextBox548.ForeColor = Color.Red
                    TextBox548.Text &= "(ERROR CRC)"
                    For j = 0 To i - 1
                        TextBox548.Text &= reply(j) & ","
                    Next
                    TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                    ercrc = ercrc + 1
                End If


                RS232.Close()

            Catch TimeoutEx As TimeoutException
                ' A read timeout raises lost, while port or setting errors such as a bad port name
                ' or non-numeric baud text raise other instead.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                Button409.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.Text &= "Read Timeout"
                lost = lost + 1
            Catch ex As Exception
                Button409.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text &= "Other"
                other = other + 1
            End Try
        End If
    End Sub
#End Region
End Class

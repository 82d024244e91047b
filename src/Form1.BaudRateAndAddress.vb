Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sends the baud-rate change frame. The code taken from the ComboBox4 index goes in the eighth
    ''' field, and once a reply arrives ComboBox113 follows it.
    ''' </summary>
    Private Sub AMR130WrBR()

        ' On the early exit below both timers stay stopped; they restart only once the input check
        ' passes.
        Timer1.Stop()
        Timer2.Stop()
        count = count + 1
        Dim rxtmp, l, rxlen As Integer
        Dim com() As String
        Dim rxdata() As Byte
        Dim rxbuf(512) As Byte
        Dim len As Integer, ok As Boolean
        rxdata = New Byte(2) {}
        Dim txt As String
        txt = ComboBox4.SelectedIndex
        ' The address from TextBox550 is the first field. Example: address 1 and index 2 give
        ' "1,16,0,55,0,1,2, 2,0", nine fields.
        com = Split(TextBox550.Text & ",16,0,55,0,1,2, " & txt & ",0", ",")
        If com.Length <= 1 OrElse Not RightMsg(com) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Timer2.Start()
        len = com.Length

        ' Upper bound len + 1 makes len + 2 bytes, so two bytes follow the fields, and Write sends
        ' the whole array. Nine fields give an 11-byte frame.
        Dim msg() As Byte = New Byte(len + 1) {}
        For l = 0 To com.Length - 1
            ' Each field must convert to a Byte, 0 to 255.
            msg(l) = CType(com(l), Byte)
        Next
        Me.CRC.GetCRC(msg, len)
        ' PortName cannot be changed on an open SerialPort, so the port is closed and reopened
        ' with the current settings on each command.
        If RS232.IsOpen Then
            RS232.Close()
        End If
        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            ' ReadTimeout is in milliseconds. When no byte arrives in that time Read throws
            ' TimeoutException and the attempt counts as lost.
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(msg, 0, msg.Length)
            rxlen = 0
            rxtmp = 0
            Do
                ' Appends up to 30 bytes at offset rxtmp into the 513-byte rxbuf. Once rxtmp
                ' passes 483 the offset plus count exceeds the buffer, Read throws
                ' ArgumentException and the attempt counts as other.
                rxlen = RS232.Read(rxbuf, rxtmp, 30)
                rxtmp = rxtmp + rxlen
                If rxlen > 0 Then
                    ' The reply is taken as complete when nothing more is buffered after a pause.
                    ' At 8N1 a byte takes 10 bits, so at 2400 baud 100 ms is about 24 byte times;
                    ' at 9600 baud 50 ms is about 48.
                    If CDbl(ComboBox113.Text) <= 2400 Then
                        Me.CRC.TimeDelay(100)
                    Else
                        Me.CRC.TimeDelay(50)
                    End If
                    rxlen = RS232.BytesToRead
                    If rxlen = 0 Then
                        Exit Do
                    End If
                End If
            Loop
            ' Only the rxtmp bytes received are checked; the raw bytes and rxdata(0), rxdata(1)
            ' are shown either way.
            ok = Me.CRC.CheckCRC(rxbuf, rxtmp, rxdata)
            TextBox548.Text = ""
            If ok Then
                Button409.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
            Else
                Button409.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
                ercrc = ercrc + 1
            End If
            ' The baud selection moves to the index that was sent, so the next command uses the
            ' new rate. This relies on ComboBox4 and ComboBox113 listing rates in the same order.
            ' It runs even when the check failed, and indexes above 3 leave both lists as they
            ' are.
            If txt = 0 Then
                ComboBox4.SelectedIndex = 0
                ComboBox113.SelectedIndex = 0
            ElseIf txt = 1 Then
                ComboBox4.SelectedIndex = 1
                ComboBox113.SelectedIndex = 1
            ElseIf txt = 2 Then
                ComboBox4.SelectedIndex = 2
                ComboBox113.SelectedIndex = 2
            ElseIf txt = 3 Then
                ComboBox4.SelectedIndex = 3
                ComboBox113.SelectedIndex = 3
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
    ''' Sends the close frame, six fields such as "1,5,0,55,255,0" for address 1, then reads and
    ''' reports the reply as in AMR130WrBR. Only Timer1 is stopped and restarted here.
    ''' </summary>
    Private Sub AMR130RBRClose()
        Timer1.Stop()
        count = count + 1
        Dim rxtmp, l, rxlen As Integer
        Dim com() As String
        Dim rxdata() As Byte
        Dim rxbuf(512) As Byte
        Dim len As Integer, ok As Boolean
        rxdata = New Byte(2) {}

        com = Split(TextBox550.Text & ",5,0,55,255,0", ",")
        If com.Length <= 1 OrElse Not RightMsg(com) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        len = com.Length
        Dim msg() As Byte = New Byte(len + 1) {}
        For l = 0 To com.Length - 1
            msg(l) = CType(com(l), Byte)
        Next
        Me.CRC.GetCRC(msg, len)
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
            RS232.Write(msg, 0, msg.Length)
            rxlen = 0
            rxtmp = 0
            Do
                rxlen = RS232.Read(rxbuf, rxtmp, 30)
                rxtmp = rxtmp + rxlen
                If rxlen > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then
                        Me.CRC.TimeDelay(100)
                    Else
                        Me.CRC.TimeDelay(50)
                    End If
                    rxlen = RS232.BytesToRead
                    If rxlen = 0 Then
                        Exit Do
                    End If
                End If
            Loop
            ok = Me.CRC.CheckCRC(rxbuf, rxtmp, rxdata)
            TextBox548.Text = ""
            If ok Then
                Button409.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
            Else
                Button409.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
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
    ''' Sends the open frame, for example "1,5,0,48,0,0" for address 1. The result also sets
    ''' PictureBox1 and Label21 to show whether the device is communicating.
    ''' </summary>
    Private Sub AMR130RAddOpen()
        Timer1.Stop()
        count = count + 1
        Dim rxtmp, l, rxlen As Integer
        Dim com() As String
        Dim rxdata() As Byte
        Dim rxbuf(512) As Byte
        Dim len As Integer, ok As Boolean
        rxdata = New Byte(2) {}

        com = Split(TextBox550.Text & ",5,0,48,0,0", ",")
        If com.Length <= 1 OrElse Not RightMsg(com) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        len = com.Length
        Dim msg() As Byte = New Byte(len + 1) {}
        For l = 0 To com.Length - 1
            msg(l) = CType(com(l), Byte)
        Next
        Me.CRC.GetCRC(msg, len)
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
            RS232.Write(msg, 0, msg.Length)
            rxlen = 0
            rxtmp = 0
            Do
                rxlen = RS232.Read(rxbuf, rxtmp, 30)
                rxtmp = rxtmp + rxlen
                If rxlen > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then
                        Me.CRC.TimeDelay(100)
                    Else
                        Me.CRC.TimeDelay(50)
                    End If
                    rxlen = RS232.BytesToRead
                    If rxlen = 0 Then
                        Exit Do
                    End If
                End If
            Loop
            ok = Me.CRC.CheckCRC(rxbuf, rxtmp, rxdata)
            TextBox548.Text = ""
            If ok Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
            Else
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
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
    ''' <summary>
    ''' Sends the address change frame with the new address from TextBox2 in the eighth field, for
    ''' example "1,16,0,48,0,1,2, 7,0" to move address 1 to 7.
    ''' </summary>
    Private Sub AMR130WrAdd()
        Timer1.Stop()
        Timer2.Stop()
        count = count + 1
        Dim rxtmp, l, rxlen As Integer
        Dim com() As String
        Dim rxdata() As Byte
        Dim rxbuf(512) As Byte
        Dim len As Integer, ok As Boolean

        rxdata = New Byte(2) {}
        com = Split(TextBox550.Text & ",16,0,48,0,1,2, " & TextBox2.Text & ",0", ",")
        If com.Length <= 1 OrElse Not RightMsg(com) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        Timer2.Start()
        len = com.Length

        Dim msg() As Byte = New Byte(len + 1) {}
        For l = 0 To com.Length - 1
            msg(l) = CType(com(l), Byte)
        Next
        Me.CRC.GetCRC(msg, len)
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
            RS232.Write(msg, 0, msg.Length)
            rxlen = 0
            rxtmp = 0
            Do
                rxlen = RS232.Read(rxbuf, rxtmp, 30)
                rxtmp = rxtmp + rxlen
                If rxlen > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then
                        Me.CRC.TimeDelay(100)
                    Else
                        Me.CRC.TimeDelay(50)
                    End If
                    rxlen = RS232.BytesToRead
                    If rxlen = 0 Then
                        Exit Do
                    End If
                End If
            Loop
            ok = Me.CRC.CheckCRC(rxbuf, rxtmp, rxdata)
            TextBox548.Text = ""
            If ok Then
                PictureBox1.BackColor = Color.Green
                Label21.BackColor = Color.Green
                Label21.Text = "Communicating!"
                TextBox548.ForeColor = Color.Black
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
                counts = counts + 1
                ' Only after a reply passes the check does TextBox550 take the new address, so
                ' later frames go to it; otherwise the old address stays.
                TextBox550.Text = TextBox2.Text

            Else
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For l = 0 To rxtmp - 1
                    TextBox548.Text = TextBox548.Text & rxbuf(l) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & rxdata(0) & "),(" & rxdata(1) & ")"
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

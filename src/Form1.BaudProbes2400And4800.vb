Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the TextBox550 address plus a fixed read suffix at 2400 baud, collects the reply until
    ''' the line goes quiet, and shows the bytes with the CRC verdict in TextBox548. Every path
    ''' through the Try closes the port again.
    ''' </summary>
    Private Sub BR242()
        ' Timer1 is stopped on entry and restarted only once the input check passes, so the early
        ' exit leaves it stopped.
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields As String()
        Dim request As Byte()
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fieldCount As Integer
        Dim i As Integer
        Dim received As Integer
        Dim crcOK As Boolean

        ' The user's text is followed by six fixed fields, so an address of 1 becomes 1,3,0,0,0,2
        ' and yields six fields.
        fields = Split(TextBox550.Text + ",3,0,0,0,2", ",")

        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        ' An upper bound of fieldCount + 1 gives fieldCount + 2 bytes, so six fields give eight
        ' bytes with the last two after the fields. GetCRC is passed the field count, not the array
        ' length, and the whole array is written to the port.
        ReDim request(fieldCount + 1)

        For i = 0 To fields.Length - 1
            ' Each field is converted from text to Byte, so it must be a whole number from 0 to
            ' 255, which the check above makes sure of.
            request(i) = fields(i)
        Next

        CRC.GetCRC(request, fieldCount)
        ' PortName cannot be set while the port is open, so any earlier session is closed first.
        If RS232.IsOpen = True Then
            RS232.Close()
        End If
        Try
            'Port Property FORM
            RS232.PortName = ComboBox114.Text  'Get Or set the COM which is used to communication
            ' The rate is fixed in this method and does not follow any combo box selection.
            RS232.BaudRate = 2400                       'Get or set the bits per second of the communication.
            RS232.DataBits = 8                          'Get or set the standard length of any transmitted or received character
            RS232.Parity = Parity.None                  'Get or set the protocol used to check the incoming and outgoing bytes for error checking
            RS232.StopBits = StopBits.One               'Get or set the number of standard stop bits that will be used to indicate the end of each byte
            ' The text is converted to milliseconds. Non-numeric text throws inside the Try and is
            ' reported as Other.
            RS232.ReadTimeout = ComboBox127.Text        'Get or set value indicating a timer before an exception is thrown after reading operation does not complete 
            RS232.Open()
            'Write to data to PORT
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            ' Read blocks until at least one byte arrives or ReadTimeout expires, so a silent
            ' instrument ends in the TimeoutException handler. Each call asks for up to 30 bytes
            ' at the current offset. Once the offset passes 483, offset plus 30 exceeds the
            ' 513-byte buffer and Read throws, which is reported as Other.
            Do
                'Read the data which receive from port to reply array
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' After each chunk the loop waits for a quiet gap and stops if nothing more
                    ' has arrived. At 2400 baud with 8N1 one byte takes about 4.2 ms, so 100 ms is
                    ' roughly 24 byte times. The choice follows the BaudRate set above.
                    If RS232.BaudRate <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    ' A later Read only happens when BytesToRead showed pending data, so it
                    ' returns without waiting for the timeout.
                    If bytesRead = 0 Then Exit Do 'Check incomming data
                End If
            Loop
            ' replyCRC has three elements, and only the first two are displayed.
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = "" 'Text Change
            ' Only a correct reply stops Timer2 and changes ComboBox113's selection. The delay
            ' choice above reads ComboBox113's text, so this can also change the gap used on the
            ' next read.
            If crcOK Then
                TextBox548.ForeColor = Color.Black 'Text black for Correct CRC
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text + "(Right CRC)"

                Timer2.Stop()
                ComboBox113.SelectedIndex = 2

            Else
                TextBox548.ForeColor = Color.Red 'Text red for Error CRC
                ' On a CRC error the label comes before the bytes, while a correct reply has it
                ' after them.
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
            End If
            ' The port is closed on success too, so the next call can set its own port and rate.
            RS232.Close()

        Catch ex As TimeoutException 'if error then show and close port
            ' Any bytes read before the exception are not shown.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Read Timeout"
        Catch ex As Exception
            ' This catches port errors such as an unknown COM name, bad timeout text, or the read
            ' offset running past the buffer.
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text + "Other"
        End Try
    End Sub

    ''' <summary>
    ''' Same steps and settings as BR242, including 2400 baud and selecting index 2 on a correct
    ''' reply.
    ''' </summary>
    Private Sub BR243()
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields As String()
        Dim request As Byte()
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fieldCount As Integer
        Dim i As Integer
        Dim received As Integer
        Dim crcOK As Boolean

        fields = Split(TextBox550.Text + ",3,0,0,0,2", ",")

        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        ReDim request(fieldCount + 1)

        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next

        CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen = True Then
            RS232.Close()
        End If
        Try
            'Port Property FORM
            RS232.PortName = ComboBox114.Text  'Get Or set the COM which is used to communication
            ' Fixed at 2400 baud, as in BR242.
            RS232.BaudRate = 2400                       'Get or set the bits per second of the communication.
            RS232.DataBits = 8                          'Get or set the standard length of any transmitted or received character
            RS232.Parity = Parity.None                  'Get or set the protocol used to check the incoming and outgoing bytes for error checking
            RS232.StopBits = StopBits.One               'Get or set the number of standard stop bits that will be used to indicate the end of each byte
            RS232.ReadTimeout = ComboBox127.Text        'Get or set value indicating a timer before an exception is thrown after reading operation does not complete 
            RS232.Open()
            'Write to data to PORT
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                'Read the data which receive from port to reply array
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If RS232.BaudRate <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then Exit Do 'Check incomming data
                End If
            Loop
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = "" 'Text Change
            If crcOK Then
                TextBox548.ForeColor = Color.Black 'Text black for Correct CRC
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text + "(Right CRC)"

                ' As in BR242, only a correct reply stops Timer2 and changes the selection that
                ' drives the read gap.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 2

            Else
                TextBox548.ForeColor = Color.Red 'Text red for Error CRC
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
            End If
            RS232.Close()

        Catch ex As TimeoutException 'if error then show and close port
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
    ''' Same steps as BR242 but at 4800 baud. A correct reply selects index 1 of ComboBox113 instead
    ''' of 2.
    ''' </summary>
    Private Sub BR481()
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields As String()
        Dim request As Byte()
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fieldCount As Integer
        Dim i As Integer
        Dim received As Integer
        Dim crcOK As Boolean

        fields = Split(TextBox550.Text + ",3,0,0,0,2", ",")

        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        ReDim request(fieldCount + 1)

        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next

        CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen = True Then
            RS232.Close()
        End If
        Try
            'Port Property FORM
            RS232.PortName = ComboBox114.Text  'Get Or set the COM which is used to communication
            ' At 4800 baud one byte takes about 2.1 ms, so the 50 ms gap is about 24 byte times
            ' and the 100 ms gap about 48.
            RS232.BaudRate = 4800                       'Get or set the bits per second of the communication.
            RS232.DataBits = 8                          'Get or set the standard length of any transmitted or received character
            RS232.Parity = Parity.None                  'Get or set the protocol used to check the incoming and outgoing bytes for error checking
            RS232.StopBits = StopBits.One               'Get or set the number of standard stop bits that will be used to indicate the end of each byte
            RS232.ReadTimeout = ComboBox127.Text        'Get or set value indicating a timer before an exception is thrown after reading operation does not complete 
            RS232.Open()
            'Write to data to PORT
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                'Read the data which receive from port to reply array
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If RS232.BaudRate <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then Exit Do 'Check incomming data
                End If
            Loop
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = "" 'Text Change
            If crcOK Then
                TextBox548.ForeColor = Color.Black 'Text black for Correct CRC
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text + "(Right CRC)"

                ' Only a correct reply stops Timer2 and moves ComboBox113 to index 1, which
                ' changes the gap chosen on the next read.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 1

            Else
                TextBox548.ForeColor = Color.Red 'Text red for Error CRC
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
            End If
            RS232.Close()

        Catch ex As TimeoutException 'if error then show and close port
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
    ''' Same steps as BR481: 4800 baud, and index 1 of ComboBox113 on a correct reply.
    ''' </summary>
    Private Sub BR482()
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields As String()
        Dim request As Byte()
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fieldCount As Integer
        Dim i As Integer
        Dim received As Integer
        Dim crcOK As Boolean

        fields = Split(TextBox550.Text + ",3,0,0,0,2", ",")

        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        ReDim request(fieldCount + 1)

        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next

        CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen = True Then
            RS232.Close()
        End If
        Try
            'Port Property FORM
            RS232.PortName = ComboBox114.Text  'Get Or set the COM which is used to communication
            ' Fixed at 4800 baud, as in BR481.
            RS232.BaudRate = 4800                       'Get or set the bits per second of the communication.
            RS232.DataBits = 8                          'Get or set the standard length of any transmitted or received character
            RS232.Parity = Parity.None                  'Get or set the protocol used to check the incoming and outgoing bytes for error checking
            RS232.StopBits = StopBits.One               'Get or set the number of standard stop bits that will be used to indicate the end of each byte
            RS232.ReadTimeout = ComboBox127.Text        'Get or set value indicating a timer before an exception is thrown after reading operation does not complete 
            RS232.Open()
            'Write to data to PORT
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                'Read the data which receive from port to reply array
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If RS232.BaudRate <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then Exit Do 'Check incomming data
                End If
            Loop
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = "" 'Text Change
            If crcOK Then
                TextBox548.ForeColor = Color.Black 'Text black for Correct CRC
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text + "(Right CRC)"

                ' As in BR481, a CRC error leaves Timer2 running and ComboBox113 unchanged.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 1

            Else
                TextBox548.ForeColor = Color.Red 'Text red for Error CRC
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
            End If
            RS232.Close()

        Catch ex As TimeoutException 'if error then show and close port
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
    ''' Same steps as BR481: 4800 baud, and index 1 of ComboBox113 on a correct reply.
    ''' </summary>
    Private Sub BR483()
        Timer1.Stop()
        Dim bytesRead As Integer
        Dim fields As String()
        Dim request As Byte()
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim fieldCount As Integer
        Dim i As Integer
        Dim received As Integer
        Dim crcOK As Boolean

        fields = Split(TextBox550.Text + ",3,0,0,0,2", ",")

        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()
        fieldCount = fields.Length
        ReDim request(fieldCount + 1)

        For i = 0 To fields.Length - 1
            request(i) = fields(i)
        Next

        CRC.GetCRC(request, fieldCount)
        If RS232.IsOpen = True Then
            RS232.Close()
        End If
        Try
            'Port Property FORM
            RS232.PortName = ComboBox114.Text  'Get Or set the COM which is used to communication
            ' Fixed at 4800 baud, as in BR481.
            RS232.BaudRate = 4800                       'Get or set the bits per second of the communication.
            RS232.DataBits = 8                          'Get or set the standard length of any transmitted or received character
            RS232.Parity = Parity.None                  'Get or set the protocol used to check the incoming and outgoing bytes for error checking
            RS232.StopBits = StopBits.One               'Get or set the number of standard stop bits that will be used to indicate the end of each byte
            RS232.ReadTimeout = ComboBox127.Text        'Get or set value indicating a timer before an exception is thrown after reading operation does not complete 
            RS232.Open()
            'Write to data to PORT
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            received = 0
            Do
                'Read the data which receive from port to reply array
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If RS232.BaudRate <= 2400 Then
                        CRC.TimeDelay(100)
                    Else
                        CRC.TimeDelay(50)
                    End If
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then Exit Do 'Check incomming data
                End If
            Loop
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = "" 'Text Change
            If crcOK Then
                TextBox548.ForeColor = Color.Black 'Text black for Correct CRC
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text + "(Right CRC)"

                ' As in BR481, a CRC error leaves Timer2 running and ComboBox113 unchanged.
                Timer2.Stop()

                ComboBox113.SelectedIndex = 1

            Else
                TextBox548.ForeColor = Color.Red 'Text red for Error CRC
                TextBox548.Text = TextBox548.Text + "(ERROR CRC)"
                For i = 0 To received - 1
                    'Text with Showing the incomming data
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                'Text with Showing with the incomming Readed CRC
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & ")," & "(" & replyCRC(1) & ")"
            End If
            RS232.Close()

        Catch ex As TimeoutException 'if error then show and close port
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

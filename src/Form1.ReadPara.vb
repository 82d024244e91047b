' Sends a fixed three-byte request to a serial device and spreads the reply across the form's
' controls. readpara builds the request and opens RS232 with the port name and baud rate chosen in
' two combo boxes. It writes the request, then keeps reading until no new bytes arrive during a
' short pause that depends on the baud rate. The raw reply is listed in TextBox548. Bytes at fixed
' offsets from 3 to 11 are decoded into numbers and bit fields that set combo box indexes, and
' failures show in red in TextBox548 and PictureBox1.
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timer1 is stopped on entry and started again only after the message check, so leaving at
    ''' that check keeps it stopped.
    ''' </summary>
    Private Sub readpara()
        Try
            Timer1.Stop()


            ' Indexes 0 to 512 give 513 bytes, and each Read call writes at most 50 of them at the
            ' running offset.
            Dim reply(512) As Byte  'define the reading frame
            Dim crcOK As Boolean
            Dim bits6 As String
            Dim bits7 As String
            Dim bits9 As String

            Dim bytesRead As Integer
            ' Splitting on commas turns "193, 0, 9" into three fields; the leading spaces stay
            ' until the byte conversion.
            Dim fields() As String = Split("193, 0, 9", ",")
            ' Text with no comma gives a single field and is refused with a prompt.
            If fields.Length() <= 1 Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If



            Timer1.Start()

            Dim fieldCount As Integer = fields.Length()
            Dim request((fieldCount - 1)) As Byte
            For i As Integer = 0 To fields.Length() - 1
                ' CType parses text such as " 0" to 0 despite the space. A value outside 0 to 255
                ' or non-numeric text throws, and the outer handler swallows that without a
                ' message.
                request(i) = CType(fields(i), Byte)
            Next

            ' Closing first lets the port name and baud rate be changed. It also reclaims a port
            ' that was left open when an earlier read threw before reaching Close.
            If RS232.IsOpen Then RS232.Close()

            Try

                RS232.PortName = ComboBox114.Text
                ' The combo text is converted implicitly to an integer; non-numeric text throws
                ' and ends in the "Other" handler.
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' Read throws TimeoutException if no byte arrives within 500 ms, which ends the
                ' exchange through the "Read Timeout" handler.
                RS232.ReadTimeout = 500
                RS232.Open()

                RS232.Write(request, 0, request.Length())



                bytesRead = 0
                Dim received As Integer = 0
                ' Each pass reads what has arrived, waits, and then checks BytesToRead; the loop
                ' ends only when nothing new came in during the pause. For example, a 20-byte
                ' reply at 9600 baud can be read in one call, the 50 ms pause brings nothing more,
                ' and received ends at 20.
                Do
                    bytesRead = RS232.Read(reply, received, 50)

                    received += bytesRead
                    If bytesRead > 0 Then

                        ' The baud text is compared as a number, so 600 waits 100 ms and 9600
                        ' waits 50 ms.
                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If


                        ' From here on, bytesRead holds the pending count rather than the last
                        ' read size, so it is 0 once the loop exits.
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do

                    End If
                Loop

                TextBox548.Text = ""
                If crcOK Then 'CRC with PASS
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    ' Each received byte is shown as a decimal value followed by a comma, for
                    ' example 193,0,9,
                    For i As Integer = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    TextBox548.Text = bytesRead
                Else  'CRC Fail


                    ' This branch sets the indicator green, lists the reply and decodes fixed
                    ' offsets up to reply(11) whatever the received count, so positions that were
                    ' never filled read as 0.
                    PictureBox1.BackColor = System.Drawing.Color.Green
                    For i As Integer = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    ' Each byte becomes an eight-character binary string with the most significant
                    ' bit first, so Mid position 1 is bit 7 and position 8 is bit 0; 165 becomes
                    ' "10100101".
                    bits6 = Convert.ToString(reply(6), 2).PadLeft(8, "0")
                    bits7 = Convert.ToString(reply(7), 2).PadLeft(8, "0")
                    bits9 = Convert.ToString(reply(9), 2).PadLeft(8, "0")

                    ' Bytes 3 and 4 form a big-endian 16-bit value: 1 and 44 give 1*256+44 = 300.
                    TextBox547.Text = reply(3) * 256 + reply(4)
                    TextBox545.Text = reply(5)
                    ComboBox5.Text = reply(8)
                    TextBox549.Text = reply(11)

                    ' Index 0 is the default. The chain below picks the index equal to the top
                    ' three bits read as a binary number, so "101" gives 5.
                    ComboBox122.SelectedIndex = 0
                    ' Each Mid result is a one-character string compared numerically with 0 or 1
                    ' through implicit conversion.
                    If Mid(bits6, 1, 1) = 0 And Mid(bits6, 2, 1) = 0 And Mid(bits6, 3, 1) = 0 Then
                        ComboBox122.SelectedIndex = 0
                    ElseIf Mid(bits6, 1, 1) = 0 And Mid(bits6, 2, 1) = 0 And Mid(bits6, 3, 1) = 1 Then
                        ComboBox122.SelectedIndex = 1
                    ElseIf Mid(bits6, 1, 1) = 0 And Mid(bits6, 2, 1) = 1 And Mid(bits6, 3, 1) = 0 Then
                        ComboBox122.SelectedIndex = 2
                    ElseIf Mid(bits6, 1, 1) = 0 And Mid(bits6, 2, 1) = 1 And Mid(bits6, 3, 1) = 1 Then
                        ComboBox122.SelectedIndex = 3
                    ElseIf Mid(bits6, 1, 1) = 1 And Mid(bits6, 2, 1) = 0 And Mid(bits6, 3, 1) = 0 Then
                        ComboBox122.SelectedIndex = 4
                    ElseIf Mid(bits6, 1, 1) = 1 And Mid(bits6, 2, 1) = 0 And Mid(bits6, 3, 1) = 1 Then
                        ComboBox122.SelectedIndex = 5
                    ElseIf Mid(bits6, 1, 1) = 1 And Mid(bits6, 2, 1) = 1 And Mid(bits6, 3, 1) = 0 Then
                        ComboBox122.SelectedIndex = 6
                    ElseIf Mid(bits6, 1, 1) = 1 And Mid(bits6, 2, 1) = 1 And Mid(bits6, 3, 1) = 1 Then
                        ComboBox122.SelectedIndex = 7
                    End If

                End If

                ' Positions 4 and 5 of byte 6 choose ComboBox120's entry; for 165 the pair "00"
                ' selects 0.
                If Mid(bits6, 4, 1) = 0 And Mid(bits6, 5, 1) = 0 Then
                    ComboBox120.SelectedIndex = 0
                ElseIf Mid(bits6, 4, 1) = 0 And Mid(bits6, 5, 1) = 1 Then
                    ComboBox120.SelectedIndex = 1
                ElseIf Mid(bits6, 4, 1) = 1 And Mid(bits6, 5, 1) = 0 Then
                    ComboBox120.SelectedIndex = 2
                ElseIf Mid(bits6, 4, 1) = 1 And Mid(bits6, 5, 1) = 1 Then
                    ComboBox120.SelectedIndex = 0
                End If

                ' The low three bits of byte 6 pick index 0 to 7 in the same way; for 165, "101"
                ' gives 5.
                If Mid(bits6, 6, 1) = 0 And Mid(bits6, 7, 1) = 0 And Mid(bits6, 8, 1) = 0 Then
                    ComboBox121.SelectedIndex = 0
                ElseIf Mid(bits6, 6, 1) = 0 And Mid(bits6, 7, 1) = 0 And Mid(bits6, 8, 1) = 1 Then
                    ComboBox121.SelectedIndex = 1
                ElseIf Mid(bits6, 6, 1) = 0 And Mid(bits6, 7, 1) = 1 And Mid(bits6, 8, 1) = 0 Then
                    ComboBox121.SelectedIndex = 2
                ElseIf Mid(bits6, 6, 1) = 0 And Mid(bits6, 7, 1) = 1 And Mid(bits6, 8, 1) = 1 Then
                    ComboBox121.SelectedIndex = 3
                ElseIf Mid(bits6, 6, 1) = 1 And Mid(bits6, 7, 1) = 0 And Mid(bits6, 8, 1) = 0 Then
                    ComboBox121.SelectedIndex = 4
                ElseIf Mid(bits6, 6, 1) = 1 And Mid(bits6, 7, 1) = 0 And Mid(bits6, 8, 1) = 1 Then
                    ComboBox121.SelectedIndex = 5
                ElseIf Mid(bits6, 6, 1) = 1 And Mid(bits6, 7, 1) = 1 And Mid(bits6, 8, 1) = 0 Then
                    ComboBox121.SelectedIndex = 6
                ElseIf Mid(bits6, 6, 1) = 1 And Mid(bits6, 7, 1) = 1 And Mid(bits6, 8, 1) = 1 Then
                    ComboBox121.SelectedIndex = 7
                End If

                ' The top two bits of byte 7 give index 0 to 3, so "10" gives 2.
                If Mid(bits7, 1, 1) = 0 And Mid(bits7, 2, 1) = 0 Then
                    ComboBox119.SelectedIndex = 0
                ElseIf Mid(bits7, 1, 1) = 0 And Mid(bits7, 2, 1) = 1 Then
                    ComboBox119.SelectedIndex = 1
                ElseIf Mid(bits7, 1, 1) = 1 And Mid(bits7, 2, 1) = 0 Then
                    ComboBox119.SelectedIndex = 2
                ElseIf Mid(bits7, 1, 1) = 1 And Mid(bits7, 2, 1) = 1 Then
                    ComboBox119.SelectedIndex = 3
                End If

                ' Bit 5 of byte 7 chooses between two entries; bits 4 to 2 are not read here.
                If Mid(bits7, 3, 1) = 0 Then
                    ComboBox123.SelectedIndex = 0
                ElseIf Mid(bits7, 3, 1) = 1 Then
                    ComboBox123.SelectedIndex = 1
                End If

                ' The low two bits of byte 7 give index 0 to 3.
                If Mid(bits7, 7, 1) = 0 And Mid(bits7, 8, 1) = 0 Then
                    ComboBox116.SelectedIndex = 0
                ElseIf Mid(bits7, 7, 1) = 0 And Mid(bits7, 8, 1) = 1 Then
                    ComboBox116.SelectedIndex = 1
                ElseIf Mid(bits7, 7, 1) = 1 And Mid(bits7, 8, 1) = 0 Then
                    ComboBox116.SelectedIndex = 2
                ElseIf Mid(bits7, 7, 1) = 1 And Mid(bits7, 8, 1) = 1 Then
                    ComboBox116.SelectedIndex = 3
                End If

                ' Bits 7 down to 3 of byte 9 each pick index 0 or 1 of their own combo box, in the
                ' order ComboBox124, 115, 126, 125, 118.
                If Mid(bits9, 1, 1) = 0 Then
                    ComboBox124.SelectedIndex = 0
                ElseIf Mid(bits9, 1, 1) = 1 Then
                    ComboBox124.SelectedIndex = 1
                End If

                If Mid(bits9, 2, 1) = 0 Then
                    ComboBox115.SelectedIndex = 0
                ElseIf Mid(bits9, 2, 1) = 1 Then
                    ComboBox115.SelectedIndex = 1
                End If

                If Mid(bits9, 3, 1) = 0 Then
                    ComboBox126.SelectedIndex = 0
                ElseIf Mid(bits9, 3, 1) = 1 Then
                    ComboBox126.SelectedIndex = 1
                End If

                If Mid(bits9, 4, 1) = 0 Then
                    ComboBox125.SelectedIndex = 0
                ElseIf Mid(bits9, 4, 1) = 1 Then
                    ComboBox125.SelectedIndex = 1
                End If

                If Mid(bits9, 5, 1) = 0 Then
                    ComboBox118.SelectedIndex = 0
                ElseIf Mid(bits9, 5, 1) = 1 Then
                    ComboBox118.SelectedIndex = 1
                End If

                ' The low three bits of byte 9 give index 0 to 7, decoded like the fields of byte
                ' 6.
                If Mid(bits9, 6, 1) = 0 And Mid(bits9, 7, 1) = 0 And Mid(bits9, 8, 1) = 0 Then
                    ComboBox117.SelectedIndex = 0
                ElseIf Mid(bits9, 6, 1) = 0 And Mid(bits9, 7, 1) = 0 And Mid(bits9, 8, 1) = 1 Then
                    ComboBox117.SelectedIndex = 1
                ElseIf Mid(bits9, 6, 1) = 0 And Mid(bits9, 7, 1) = 1 And Mid(bits9, 8, 1) = 0 Then
                    ComboBox117.SelectedIndex = 2
                ElseIf Mid(bits9, 6, 1) = 0 And Mid(bits9, 7, 1) = 1 And Mid(bits9, 8, 1) = 1 Then
                    ComboBox117.SelectedIndex = 3
                ElseIf Mid(bits9, 6, 1) = 1 And Mid(bits9, 7, 1) = 0 And Mid(bits9, 8, 1) = 0 Then
                    ComboBox117.SelectedIndex = 4
                ElseIf Mid(bits9, 6, 1) = 1 And Mid(bits9, 7, 1) = 0 And Mid(bits9, 8, 1) = 1 Then
                    ComboBox117.SelectedIndex = 5
                ElseIf Mid(bits9, 6, 1) = 1 And Mid(bits9, 7, 1) = 1 And Mid(bits9, 8, 1) = 0 Then
                    ComboBox117.SelectedIndex = 6
                ElseIf Mid(bits9, 6, 1) = 1 And Mid(bits9, 7, 1) = 1 And Mid(bits9, 8, 1) = 1 Then
                    ComboBox117.SelectedIndex = 7
                End If
                ' The list is rebuilt with a single entry and selected, replacing the text set
                ' from byte 8 earlier.
                ComboBox5.Items.Clear()
                ' Because the other operand is a number, "850" + reply(8) adds numerically rather
                ' than joining text, so byte 5 yields the entry "5  ｜855Mhz".
                ComboBox5.Items.Add(reply(8) & "  ｜" & ("850" + reply(8)) & "Mhz")
                ComboBox5.SelectedIndex = 0

                ' Close is reached only on success; after an exception the port stays open until
                ' the next call closes it at the start.
                RS232.Close()

            Catch ex As TimeoutException
                ' A read with no byte within 500 ms lands here, and both the status text and the
                ' indicator turn red.
                TextBox548.Text = ""
                TextBox548.ForeColor = System.Drawing.Color.Red
                TextBox548.Text = TextBox548.Text & "Read Timeout"
                PictureBox1.BackColor = System.Drawing.Color.Red
            Catch ex As Exception
                ' Any other failure inside the exchange, such as an unknown port name, non-numeric
                ' baud text or a port already in use, is shown as "Other".
                TextBox548.Text = ""
                TextBox548.ForeColor = System.Drawing.Color.Red
                TextBox548.Text = TextBox548.Text & "Other"
                PictureBox1.BackColor = System.Drawing.Color.Red
            End Try
        Catch ex As Exception
        End Try
    End Sub

End Class

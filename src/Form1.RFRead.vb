' Reads a device's settings over a serial port when Button399 is clicked and spreads the reply
' across the form. The handler sends the fixed request 193, 0, 9 on the port named in ComboBox114
' at the rate in ComboBox113, and gathers the reply into a byte buffer. It then lists every byte
' in TextBox548 and decodes fixed positions: bytes 3 and 4 as one number, bytes 5, 8 and 11 as
' plain values, and the bits of bytes 6, 7 and 9 as selection indexes for a set of combo boxes. A
' timeout or any other failure closes the port and turns the status indicators red instead.
Imports System.IO.Ports
Imports System.Threading
Imports System.Threading.Thread
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button399_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button399.Click
        Dim bits6, bits7, bits9 As String
        Dim showRaw As Boolean
        Try
            Timer1.Stop()
            Dim i As Integer
            Dim reply(512) As Byte
            ' The request is fixed. Splitting gives "193", " 0" and " 9", which CByte turns into
            ' the three bytes 193, 0 and 9.
            Dim fields As String() = Split("193, 0, 9", ",")

            If fields.Length <= 1 Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If


            Timer1.Start()
            Dim fieldCount As Integer = fields.Length
            ' VB array bounds are inclusive, so the upper bound fieldCount - 1 gives exactly one
            ' byte per field.
            Dim request(fieldCount - 1) As Byte

            For i = 0 To fields.Length - 1       '数据存入
                request(i) = CByte(fields(i))
            Next

            Dim bytesRead As Integer
            Dim received As Integer
            ' PortName cannot be changed while the port is open, so the port is closed before it
            ' is set up again.
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                ' CInt throws on non-numeric rate text before Open is reached, and that failure
                ' lands in the "Other" branch below, just as a bad port name does.
                RS232.BaudRate = CInt(ComboBox113.Text)
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' Each Read waits at most 500 ms for data before raising TimeoutException.
                RS232.ReadTimeout = 500
                RS232.Open()
                RS232.Write(request, 0, request.Length)
                bytesRead = 0
                received = 0
                ' Each Read takes up to 50 bytes at received. Once data has arrived, the loop
                ' waits and stops only when nothing more is buffered, so a reply split across
                ' several reads is joined. If nothing comes within ReadTimeout, a TimeoutException
                ' ends the exchange.
                Do

                    ' The buffer holds 513 bytes. Once received passes 463, a 50-byte read no
                    ' longer fits, so Read throws and the "Other" branch runs.
                    bytesRead = RS232.Read(reply, received, 50)
                    received = received + bytesRead

                    If bytesRead > 0 Then
                        ' The rate text is compared as a number. Rates below 1000 get the longer
                        ' pause of 100 rather than 50 before BytesToRead is checked, which gives
                        ' slow links time to deliver the rest of the reply.
                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If
                        bytesRead = RS232.BytesToRead
                        If bytesRead = 0 Then Exit Do
                    End If
                Loop

                ' The reply array is created fresh with all zeros on each click, so any position
                ' the device did not send decodes as 0 below.
                TextBox548.Text = ""

                ' showRaw is never assigned, so it stays False and the decode branch always runs.
                ' bits6, bits7 and bits9 are only filled there.
                If showRaw = True Then
                    TextBox548.ForeColor = Color.Black
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next
                    ' By this point bytesRead holds the last BytesToRead value, which is 0 when the
                    ' loop ends, so it replaces the list just written.
                    TextBox548.Text = bytesRead
                Else
                    PictureBox1.BackColor = Color.Green

                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    ' Each received byte is written in decimal followed by a comma; a three-byte
                    ' reply of 193, 0, 9 shows as "193,0,9,".
                    For i = 0 To received - 1
                        TextBox548.Text = TextBox548.Text & reply(i) & ","
                    Next

                    ' Each byte becomes an eight-character binary string padded with leading
                    ' zeros, so Mid position 1 is bit 7 and position 8 is bit 0. For example, 165
                    ' gives "10100101".
                    bits6 = Convert.ToString(reply(6), 2).PadLeft(8, "0")
                    bits7 = Convert.ToString(reply(7), 2).PadLeft(8, "0")
                    bits9 = Convert.ToString(reply(9), 2).PadLeft(8, "0")

                    ' Bytes 3 and 4 form one 16-bit value, high byte first: 1 and 44 give 1 * 256
                    ' + 44 = 300.
                    TextBox547.Text = reply(3) * 256 + reply(4)
                    TextBox545.Text = reply(5)
                    ComboBox5.Text = reply(8)
                    TextBox549.Text = reply(11)

                    ' Any SelectedIndex beyond a combo box's item count throws
                    ' ArgumentOutOfRangeException. Control then jumps to the "Other" branch, and
                    ' fields set before that point keep their new values.
                    ComboBox122.SelectedIndex = 0
                    ' The top three bits of byte 6 are read as a number from 0 to 7 and used
                    ' directly as the index. For 165 they are 101, so the index is 5.
                    If ((Mid(bits6, 1, 1) = 0) And (Mid(bits6, 2, 1) = 0) And (Mid(bits6, 3, 1) = 0)) Then
                        ComboBox122.SelectedIndex = 0
                    ElseIf ((Mid(bits6, 1, 1) = 0) And (Mid(bits6, 2, 1) = 0) And (Mid(bits6, 3, 1) = 1)) Then
                        ComboBox122.SelectedIndex = 1
                    ElseIf ((Mid(bits6, 1, 1) = 0) And (Mid(bits6, 2, 1) = 1) And (Mid(bits6, 3, 1) = 0)) Then
                        ComboBox122.SelectedIndex = 2
                    ElseIf ((Mid(bits6, 1, 1) = 0) And (Mid(bits6, 2, 1) = 1) And (Mid(bits6, 3, 1) = 1)) Then
                        ComboBox122.SelectedIndex = 3
                    ElseIf ((Mid(bits6, 1, 1) = 1) And (Mid(bits6, 2, 1) = 0) And (Mid(bits6, 3, 1) = 0)) Then
                        ComboBox122.SelectedIndex = 4
                    ElseIf ((Mid(bits6, 1, 1) = 1) And (Mid(bits6, 2, 1) = 0) And (Mid(bits6, 3, 1) = 1)) Then
                        ComboBox122.SelectedIndex = 5
                    ElseIf ((Mid(bits6, 1, 1) = 1) And (Mid(bits6, 2, 1) = 1) And (Mid(bits6, 3, 1) = 0)) Then
                        ComboBox122.SelectedIndex = 6
                    ElseIf ((Mid(bits6, 1, 1) = 1) And (Mid(bits6, 2, 1) = 1) And (Mid(bits6, 3, 1) = 1)) Then
                        ComboBox122.SelectedIndex = 7
                    End If
                End If

                ' Bits 4 and 3 of byte 6 pick index 0, 1 or 2. The pattern 11 also falls back to
                ' 0.
                If ((Mid(bits6, 4, 1) = 0) And (Mid(bits6, 5, 1) = 0)) Then
                    ComboBox120.SelectedIndex = 0
                ElseIf ((Mid(bits6, 4, 1) = 0) And (Mid(bits6, 5, 1) = 1)) Then
                    ComboBox120.SelectedIndex = 1
                ElseIf ((Mid(bits6, 4, 1) = 1) And (Mid(bits6, 5, 1) = 0)) Then
                    ComboBox120.SelectedIndex = 2
                ElseIf ((Mid(bits6, 4, 1) = 1) And (Mid(bits6, 5, 1) = 1)) Then
                    ComboBox120.SelectedIndex = 0
                End If

                ' The low three bits of byte 6 map straight to an index from 0 to 7. 165 ends in
                ' 101, which gives 5.
                If ((Mid(bits6, 6, 1) = 0) And (Mid(bits6, 7, 1) = 0) And (Mid(bits6, 8, 1) = 0)) Then
                    ComboBox121.SelectedIndex = 0
                ElseIf ((Mid(bits6, 6, 1) = 0) And (Mid(bits6, 7, 1) = 0) And (Mid(bits6, 8, 1) = 1)) Then
                    ComboBox121.SelectedIndex = 1
                ElseIf ((Mid(bits6, 6, 1) = 0) And (Mid(bits6, 7, 1) = 1) And (Mid(bits6, 8, 1) = 0)) Then
                    ComboBox121.SelectedIndex = 2
                ElseIf ((Mid(bits6, 6, 1) = 0) And (Mid(bits6, 7, 1) = 1) And (Mid(bits6, 8, 1) = 1)) Then
                    ComboBox121.SelectedIndex = 3
                ElseIf ((Mid(bits6, 6, 1) = 1) And (Mid(bits6, 7, 1) = 0) And (Mid(bits6, 8, 1) = 0)) Then
                    ComboBox121.SelectedIndex = 4
                ElseIf ((Mid(bits6, 6, 1) = 1) And (Mid(bits6, 7, 1) = 0) And (Mid(bits6, 8, 1) = 1)) Then
                    ComboBox121.SelectedIndex = 5
                ElseIf ((Mid(bits6, 6, 1) = 1) And (Mid(bits6, 7, 1) = 1) And (Mid(bits6, 8, 1) = 0)) Then
                    ComboBox121.SelectedIndex = 6
                ElseIf ((Mid(bits6, 6, 1) = 1) And (Mid(bits6, 7, 1) = 1) And (Mid(bits6, 8, 1) = 1)) Then
                    ComboBox121.SelectedIndex = 7
                End If

                ' Byte 7 is split into its top two bits (index 0 to 3), bit 5 on its own, and its
                ' low two bits. Bits 4 to 2 are not read.
                If ((Mid(bits7, 1, 1) = 0) And (Mid(bits7, 2, 1) = 0)) Then
                    ComboBox119.SelectedIndex = 0
                ElseIf ((Mid(bits7, 1, 1) = 0) And (Mid(bits7, 2, 1) = 1)) Then
                    ComboBox119.SelectedIndex = 1
                ElseIf ((Mid(bits7, 1, 1) = 1) And (Mid(bits7, 2, 1) = 0)) Then
                    ComboBox119.SelectedIndex = 2
                ElseIf ((Mid(bits7, 1, 1) = 1) And (Mid(bits7, 2, 1) = 1)) Then
                    ComboBox119.SelectedIndex = 3
                End If

                If (Mid(bits7, 3, 1) = 0) Then
                    ComboBox123.SelectedIndex = 0
                ElseIf (Mid(bits7, 3, 1) = 1) Then
                    ComboBox123.SelectedIndex = 1
                End If

                If ((Mid(bits7, 7, 1) = 0) And (Mid(bits7, 8, 1) = 0)) Then
                    ComboBox116.SelectedIndex = 0
                ElseIf ((Mid(bits7, 7, 1) = 0) And (Mid(bits7, 8, 1) = 1)) Then
                    ComboBox116.SelectedIndex = 1
                ElseIf ((Mid(bits7, 7, 1) = 1) And (Mid(bits7, 8, 1) = 0)) Then
                    ComboBox116.SelectedIndex = 2
                ElseIf ((Mid(bits7, 7, 1) = 1) And (Mid(bits7, 8, 1) = 1)) Then
                    ComboBox116.SelectedIndex = 3
                End If

                ' Each of the top five bits of byte 9 drives its own two-way choice, starting with
                ' bit 7. The low three bits then give an index from 0 to 7.
                If (Mid(bits9, 1, 1) = 0) Then
                    ComboBox124.SelectedIndex = 0
                ElseIf (Mid(bits9, 1, 1) = 1) Then
                    ComboBox124.SelectedIndex = 1
                End If

                If (Mid(bits9, 2, 1) = 0) Then
                    ComboBox115.SelectedIndex = 0
                ElseIf (Mid(bits9, 2, 1) = 1) Then
                    ComboBox115.SelectedIndex = 1
                End If

                If (Mid(bits9, 3, 1) = 0) Then
                    ComboBox126.SelectedIndex = 0
                ElseIf (Mid(bits9, 3, 1) = 1) Then
                    ComboBox126.SelectedIndex = 1
                End If

                If (Mid(bits9, 4, 1) = 0) Then
                    ComboBox125.SelectedIndex = 0
                ElseIf (Mid(bits9, 4, 1) = 1) Then
                    ComboBox125.SelectedIndex = 1
                End If

                If (Mid(bits9, 5, 1) = 0) Then
                    ComboBox118.SelectedIndex = 0
                ElseIf (Mid(bits9, 5, 1) = 1) Then
                    ComboBox118.SelectedIndex = 1
                End If

                If ((Mid(bits9, 6, 1) = 0) And (Mid(bits9, 7, 1) = 0) And (Mid(bits9, 8, 1) = 0)) Then
                    ComboBox117.SelectedIndex = 0
                ElseIf ((Mid(bits9, 6, 1) = 0) And (Mid(bits9, 7, 1) = 0) And (Mid(bits9, 8, 1) = 1)) Then
                    ComboBox117.SelectedIndex = 1
                ElseIf ((Mid(bits9, 6, 1) = 0) And (Mid(bits9, 7, 1) = 1) And (Mid(bits9, 8, 1) = 0)) Then
                    ComboBox117.SelectedIndex = 2
                ElseIf ((Mid(bits9, 6, 1) = 0) And (Mid(bits9, 7, 1) = 1) And (Mid(bits9, 8, 1) = 1)) Then
                    ComboBox117.SelectedIndex = 3
                ElseIf ((Mid(bits9, 6, 1) = 1) And (Mid(bits9, 7, 1) = 0) And (Mid(bits9, 8, 1) = 0)) Then
                    ComboBox117.SelectedIndex = 4
                ElseIf ((Mid(bits9, 6, 1) = 1) And (Mid(bits9, 7, 1) = 0) And (Mid(bits9, 8, 1) = 1)) Then
                    ComboBox117.SelectedIndex = 5
                ElseIf ((Mid(bits9, 6, 1) = 1) And (Mid(bits9, 7, 1) = 1) And (Mid(bits9, 8, 1) = 0)) Then
                    ComboBox117.SelectedIndex = 6
                ElseIf ((Mid(bits9, 6, 1) = 1) And (Mid(bits9, 7, 1) = 1) And (Mid(bits9, 8, 1) = 1)) Then
                    ComboBox117.SelectedIndex = 7
                End If

                ComboBox5.Items.Clear()
                ' The & operator binds more loosely than +, and VB adds a numeric string to a
                ' number arithmetically, so "850" + reply(8) is a sum. Byte 8 equal to 5 gives the
                ' entry "5  ｜855Mhz".
                ComboBox5.Items.Add(reply(8) & "  ｜" & "850" + reply(8) & "Mhz")
                ' Selecting the only entry replaces the text set from byte 8 earlier.
                ComboBox5.SelectedIndex = 0

                RadioButton6.Checked = False
                RadioButton7.Checked = False
                RadioButton8.Checked = False
                ' The port is closed on success as well, so every click opens it afresh with the
                ' current name and rate.
                RS232.Close()
            Catch ex As TimeoutException
                ' This branch means a Read received nothing within the 500 ms timeout. Closing
                ' first keeps the port from staying open after a failed exchange.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "Read Timeout"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"

            Catch ex As Exception
                ' This branch takes every other failure: a bad port name or rate, a port that
                ' cannot be opened, a read that no longer fits the buffer, or an out-of-range
                ' combo index.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text + "Other"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"

            End Try
        Catch ex As Exception

        End Try
    End Sub
End Class

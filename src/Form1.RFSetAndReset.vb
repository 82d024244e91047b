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
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If

        If RadioButton6.Checked = True Then
            Timer1.Stop()
            Dim RCmd(512) As Byte
            Dim A As Integer
            Dim hex_u As Boolean

            Dim re_1_1 As Integer
            Dim re_1_2 As Integer
            Dim re_1_3 As Integer
            Dim re_1_4 As Integer
            Dim re_1_5 As Integer
            Dim re_1_6 As Integer

            Dim re_2_1 As Integer
            Dim re_2_2 As Integer
            Dim re_2_3 As Integer
            Dim re_2_4 As Integer
            Dim re_2_5 As Integer
            Dim re_2_6 As Integer



            ' Each list maps its SelectedIndex to a field value already shifted to its bit
            ' position. An index with no matching line, such as -1 when nothing is selected,
            ' leaves the field at 0.
            If ComboBox122.SelectedIndex = 0 Then re_1_1 = &H0
            If ComboBox122.SelectedIndex = 1 Then re_1_1 = &H20
            If ComboBox122.SelectedIndex = 2 Then re_1_1 = &H40
            If ComboBox122.SelectedIndex = 3 Then re_1_1 = &H60
            If ComboBox122.SelectedIndex = 4 Then re_1_1 = &H80
            If ComboBox122.SelectedIndex = 5 Then re_1_1 = &HA0
            If ComboBox122.SelectedIndex = 6 Then re_1_1 = &HC0
            If ComboBox122.SelectedIndex = 7 Then re_1_1 = &HE0

            If ComboBox120.SelectedIndex = 0 Then re_1_2 = &H0
            If ComboBox120.SelectedIndex = 1 Then re_1_2 = &H8
            If ComboBox120.SelectedIndex = 2 Then re_1_2 = &H10
            If ComboBox120.SelectedIndex = 3 Then re_1_2 = &H0

            If ComboBox121.SelectedIndex = 0 Then re_1_3 = &H0
            If ComboBox121.SelectedIndex = 1 Then re_1_3 = &H1
            If ComboBox121.SelectedIndex = 2 Then re_1_3 = &H2
            If ComboBox121.SelectedIndex = 3 Then re_1_3 = &H3
            If ComboBox121.SelectedIndex = 4 Then re_1_3 = &H4
            If ComboBox121.SelectedIndex = 5 Then re_1_3 = &H5
            If ComboBox121.SelectedIndex = 6 Then re_1_3 = &H6
            If ComboBox121.SelectedIndex = 7 Then re_1_3 = &H7


            If ComboBox119.SelectedIndex = 0 Then re_1_4 = &H0
            If ComboBox119.SelectedIndex = 1 Then re_1_4 = &H40
            If ComboBox119.SelectedIndex = 2 Then re_1_4 = &H80
            If ComboBox119.SelectedIndex = 3 Then re_1_4 = &HC0

            If ComboBox116.SelectedIndex = 0 Then re_1_5 = &H0
            If ComboBox116.SelectedIndex = 1 Then re_1_5 = &H1
            If ComboBox116.SelectedIndex = 2 Then re_1_5 = &H2
            If ComboBox116.SelectedIndex = 3 Then re_1_5 = &H3

            If ComboBox123.SelectedIndex = 0 Then re_1_6 = &H0
            If ComboBox123.SelectedIndex = 1 Then re_1_6 = &H20

            If ComboBox117.SelectedIndex = 0 Then re_2_1 = &H0
            If ComboBox117.SelectedIndex = 1 Then re_2_1 = &H1
            If ComboBox117.SelectedIndex = 2 Then re_2_1 = &H2
            If ComboBox117.SelectedIndex = 3 Then re_2_1 = &H3
            If ComboBox117.SelectedIndex = 4 Then re_2_1 = &H4
            If ComboBox117.SelectedIndex = 5 Then re_2_1 = &H5
            If ComboBox117.SelectedIndex = 6 Then re_2_1 = &H6
            If ComboBox117.SelectedIndex = 7 Then re_2_1 = &H7

            If ComboBox118.SelectedIndex = 0 Then re_2_2 = &H0
            If ComboBox118.SelectedIndex = 1 Then re_2_2 = &H8

            If ComboBox125.SelectedIndex = 0 Then re_2_3 = &H0
            If ComboBox125.SelectedIndex = 1 Then re_2_3 = &H10

            If ComboBox126.SelectedIndex = 0 Then re_2_4 = &H0
            If ComboBox126.SelectedIndex = 1 Then re_2_4 = &H20

            If ComboBox115.SelectedIndex = 0 Then re_2_5 = &H0
            If ComboBox115.SelectedIndex = 1 Then re_2_5 = &H40

            If ComboBox124.SelectedIndex = 0 Then re_2_6 = &H0
            If ComboBox124.SelectedIndex = 1 Then re_2_6 = &H80


            ' Must be an integer from 0 to 65535. It is split into a high byte and a low byte, so
            ' 1000 gives 3 and 232. Larger values fail the check below.
            Dim add As Integer = TextBox547.Text

            Dim Data_pat0 As String

            Dim ADDre1 As String = add \ 256

            Dim ADDre2 As String = add Mod 256

            ' Values above 255 are clamped to 255. A negative value fails the check below.
            If TextBox545.Text > 255 Then
                Data_pat0 = 255
            Else
                Data_pat0 = TextBox545.Text
            End If

            ' The three fields sit in bits 7-5, 4-3 and 2-0, so their sum never carries and equals
            ' their bitwise OR. Example: indexes 5, 1 and 3 give &HA0 + &H8 + &H3 = &HAB = 171.
            Dim Data_patb As String = (re_1_1 + re_1_2 + re_1_3)
            ' The fields sit in bits 7-6, bit 5 and bits 1-0. The largest sum is &HC0 + &H20 + &H3
            ' = &HE3 = 227.
            Dim ADDre As String = (re_1_4 + re_1_5 + re_1_6)
            ' Only the first two characters of the list text are sent, so they must read as a
            ' number from 0 to 255.
            Dim sectorSel As String = Mid(ComboBox5.Text, 1, 2)
            ' Bits 2-0 are followed by single flag bits 3 to 7, so the sum stays within 0 to 255.
            Dim kSel As String = (re_2_1 + re_2_2 + re_2_3 + re_2_4 + re_2_5 + re_2_6)

            ' The field order is fixed: three constant bytes, address high, address low,
            ' Data_pat0, Data_patb, ADDre, sectorSel, kSel, then two zero bytes. Reordering the
            ' fields changes the bytes the device receives.
            Dim w1 As String = "192,0,9," & ADDre1 & "," & ADDre2 & "," & Data_pat0 & "," & Data_patb & "," & ADDre & "," & sectorSel & "," & kSel & ",0,0"
            Dim Write_CMD() As String = Split(w1, ",", -1)

            If Write_CMD.Length <= 1 OrElse Not RightMsg(Write_CMD) Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If

            ' If the exit above is taken, Timer1 remains stopped.
            Timer1.Start()

            Dim data_length As Integer = Write_CMD.Length
            Dim Write_CMD_byte(data_length - 1) As Byte
            ' Each decimal string is converted to a Byte; the check above has refused any value
            ' outside 0 to 255 or non-numeric text.
            For i = 0 To Write_CMD.Length - 1
                Write_CMD_byte(i) = Write_CMD(i)
            Next

            ' PortName cannot be changed while the port is open, so any earlier session is closed
            ' first. Reopening also applies the current port and baud selections.
            If RS232.IsOpen Then
                RS232.Close()
            End If
            Try
                RS232.PortName = ComboBox114.Text
                RS232.BaudRate = ComboBox113.Text
                RS232.DataBits = 8
                RS232.Parity = Parity.None
                RS232.StopBits = StopBits.One
                ' With a 500 ms timeout, a device that sends nothing makes the first Read throw
                ' TimeoutException, which is reported below as a failed communication.
                RS232.ReadTimeout = 500
                RS232.Open()

                RS232.Write(Write_CMD_byte, 0, Write_CMD_byte.Length)

                A = 0
                Dim q As Integer = 0
                Do
                    ' Reads up to 50 bytes at offset q. RCmd holds 513 bytes, so q must stay at
                    ' most 463, or Read throws ArgumentException and the general handler reports
                    ' "Other".
                    A = RS232.Read(RCmd, q, 50)
                    q = q + A
                    If A > 0 Then

                        ' ComboBox113.Text is compared as a number. Baud rates below 1000 get the
                        ' larger TimeDelay argument before BytesToRead is checked.
                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        ' The reply counts as complete once no further bytes are pending after the
                        ' pause. Otherwise the loop reads again at the new offset.
                        A = RS232.BytesToRead
                        If A = 0 Then Exit Do
                    End If
                Loop

                TextBox548.Text = ""
                If hex_u Then
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    For i = 0 To q - 1
                        TextBox548.Text += RCmd(i) & ","
                    Next

                    TextBox548.Text = A
                Else
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    ' Bytes are shown in decimal, each followed by a comma, for example
                    ' "192,0,9,".
                    For i = 0 To q - 1
                        TextBox548.Text += RCmd(i) & ","
                    Next
                End If
                RS232.Close()


            Catch ex As TimeoutException
                ' This runs when no byte arrives within ReadTimeout.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Read Timeout"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            Catch ex As Exception
                ' Covers other failures, such as an unknown port name, non-numeric baud text or a
                ' port already in use.
                RS232.Close()
                TextBox548.Text = ""
                TextBox548.ForeColor = Color.Red
                TextBox548.Text += "Other"
                PictureBox1.BackColor = Color.Red
                Label21.BackColor = Color.Red
                Label21.Text = "Device Communication failed!"
            End Try
        ElseIf RadioButton7.Checked = True Then

            ' Builds and sends the same bytes as the RadioButton6 branch. A change to the command
            ' layout must be made in all three branches.
            Timer1.Stop()
            Dim RCmd(512) As Byte
            Dim A As Integer
            Dim hex_u As Boolean

            Dim re_1_1 As Integer
            Dim re_1_2 As Integer
            Dim re_1_3 As Integer
            Dim re_1_4 As Integer
            Dim re_1_5 As Integer
            Dim re_1_6 As Integer

            Dim re_2_1 As Integer
            Dim re_2_2 As Integer
            Dim re_2_3 As Integer
            Dim re_2_4 As Integer
            Dim re_2_5 As Integer
            Dim re_2_6 As Integer



            If ComboBox122.SelectedIndex = 0 Then re_1_1 = &H0
            If ComboBox122.SelectedIndex = 1 Then re_1_1 = &H20
            If ComboBox122.SelectedIndex = 2 Then re_1_1 = &H40
            If ComboBox122.SelectedIndex = 3 Then re_1_1 = &H60
            If ComboBox122.SelectedIndex = 4 Then re_1_1 = &H80
            If ComboBox122.SelectedIndex = 5 Then re_1_1 = &HA0
            If ComboBox122.SelectedIndex = 6 Then re_1_1 = &HC0
            If ComboBox122.SelectedIndex = 7 Then re_1_1 = &HE0

            If ComboBox120.SelectedIndex = 0 Then re_1_2 = &H0
            If ComboBox120.SelectedIndex = 1 Then re_1_2 = &H8
            If ComboBox120.SelectedIndex = 2 Then re_1_2 = &H10
            If ComboBox120.SelectedIndex = 3 Then re_1_2 = &H0

            If ComboBox121.SelectedIndex = 0 Then re_1_3 = &H0
            If ComboBox121.SelectedIndex = 1 Then re_1_3 = &H1
            If ComboBox121.SelectedIndex = 2 Then re_1_3 = &H2
            If ComboBox121.SelectedIndex = 3 Then re_1_3 = &H3
            If ComboBox121.SelectedIndex = 4 Then re_1_3 = &H4
            If ComboBox121.SelectedIndex = 5 Then re_1_3 = &H5
            If ComboBox121.SelectedIndex = 6 Then re_1_3 = &H6
            If ComboBox121.SelectedIndex = 7 Then re_1_3 = &H7


            If ComboBox119.SelectedIndex = 0 Then re_1_4 = &H0
            If ComboBox119.SelectedIndex = 1 Then re_1_4 = &H40
            If ComboBox119.SelectedIndex = 2 Then re_1_4 = &H80
            If ComboBox119.SelectedIndex = 3 Then re_1_4 = &HC0

            If ComboBox116.SelectedIndex = 0 Then re_1_5 = &H0
            If ComboBox116.SelectedIndex = 1 Then re_1_5 = &H1
            If ComboBox116.SelectedIndex = 2 Then re_1_5 = &H2
            If ComboBox116.SelectedIndex = 3 Then re_1_5 = &H3

            If ComboBox123.SelectedIndex = 0 Then re_1_6 = &H0
            If ComboBox123.SelectedIndex = 1 Then re_1_6 = &H20

            If ComboBox117.SelectedIndex = 0 Then re_2_1 = &H0
            If ComboBox117.SelectedIndex = 1 Then re_2_1 = &H1
            If ComboBox117.SelectedIndex = 2 Then re_2_1 = &H2
            If ComboBox117.SelectedIndex = 3 Then re_2_1 = &H3
            If ComboBox117.SelectedIndex = 4 Then re_2_1 = &H4
            If ComboBox117.SelectedIndex = 5 Then re_2_1 = &H5
            If ComboBox117.SelectedIndex = 6 Then re_2_1 = &H6
            If ComboBox117.SelectedIndex = 7 Then re_2_1 = &H7

            If ComboBox118.SelectedIndex = 0 Then re_2_2 = &H0
            If ComboBox118.SelectedIndex = 1 Then re_2_2 = &H8

            If ComboBox125.SelectedIndex = 0 Then re_2_3 = &H0
            If ComboBox125.SelectedIndex = 1 Then re_2_3 = &H10

            If ComboBox126.SelectedIndex = 0 Then re_2_4 = &H0
            If ComboBox126.SelectedIndex = 1 Then re_2_4 = &H20

            If ComboBox115.SelectedIndex = 0 Then re_2_5 = &H0
            If ComboBox115.SelectedIndex = 1 Then re_2_5 = &H40

            If ComboBox124.SelectedIndex = 0 Then re_2_6 = &H0
            If ComboBox124.SelectedIndex = 1 Then re_2_6 = &H80


            Dim add As Integer = TextBox547.Text

            Dim Data_pat0 As String

            Dim ADDre1 As String = add \ 256

            Dim ADDre2 As String = add Mod 256

            If TextBox545.Text > 255 Then
                Data_pat0 = 255
            Else
                Data_pat0 = TextBox545.Text
            End If

            Dim Data_patb As String = (re_1_1 + re_1_2 + re_1_3)
            Dim ADDre As String = (re_1_4 + re_1_5 + re_1_6)
            Dim sectorSel As String = Mid(ComboBox5.Text, 1, 2)
            Dim kSel As String = (re_2_1 + re_2_2 + re_2_3 + re_2_4 + re_2_5 + re_2_6)

            Dim w1 As String = "192,0,9," & ADDre1 & "," & ADDre2 & "," & Data_pat0 & "," & Data_patb & "," & ADDre & "," & sectorSel & "," & kSel & ",0,0"
            Dim Write_CMD() As String = Split(w1, ",", -1)

            If Write_CMD.Length <= 1 OrElse Not RightMsg(Write_CMD) Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If

            Timer1.Start()

            Dim data_length As Integer = Write_CMD.Length
            Dim Write_CMD_byte(data_length - 1) As Byte
            For i = 0 To Write_CMD.Length - 1
                Write_CMD_byte(i) = Write_CMD(i)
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

                RS232.Write(Write_CMD_byte, 0, Write_CMD_byte.Length)

                A = 0
                Dim q As Integer = 0
                Do
                    A = RS232.Read(RCmd, q, 50)
                    q = q + A
                    If A > 0 Then

                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        A = RS232.BytesToRead
                        If A = 0 Then Exit Do
                    End If
                Loop

                TextBox548.Text = ""
                If hex_u Then
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    For i = 0 To q - 1
                        TextBox548.Text += RCmd(i) & ","
                    Next

                    TextBox548.Text = A
                Else
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communicating!"
                    For i = 0 To q - 1
                        TextBox548.Text += RCmd(i) & ","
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
        ElseIf RadioButton8.Checked = True Then

            ' Same as the RadioButton6 branch, except that the success label reads
            ' "Communication!".
            Timer1.Stop()
            Dim RCmd(512) As Byte
            Dim A As Integer
            Dim hex_u As Boolean

            Dim re_1_1 As Integer
            Dim re_1_2 As Integer
            Dim re_1_3 As Integer
            Dim re_1_4 As Integer
            Dim re_1_5 As Integer
            Dim re_1_6 As Integer

            Dim re_2_1 As Integer
            Dim re_2_2 As Integer
            Dim re_2_3 As Integer
            Dim re_2_4 As Integer
            Dim re_2_5 As Integer
            Dim re_2_6 As Integer



            If ComboBox122.SelectedIndex = 0 Then re_1_1 = &H0
            If ComboBox122.SelectedIndex = 1 Then re_1_1 = &H20
            If ComboBox122.SelectedIndex = 2 Then re_1_1 = &H40
            If ComboBox122.SelectedIndex = 3 Then re_1_1 = &H60
            If ComboBox122.SelectedIndex = 4 Then re_1_1 = &H80
            If ComboBox122.SelectedIndex = 5 Then re_1_1 = &HA0
            If ComboBox122.SelectedIndex = 6 Then re_1_1 = &HC0
            If ComboBox122.SelectedIndex = 7 Then re_1_1 = &HE0

            If ComboBox120.SelectedIndex = 0 Then re_1_2 = &H0
            If ComboBox120.SelectedIndex = 1 Then re_1_2 = &H8
            If ComboBox120.SelectedIndex = 2 Then re_1_2 = &H10
            If ComboBox120.SelectedIndex = 3 Then re_1_2 = &H0

            If ComboBox121.SelectedIndex = 0 Then re_1_3 = &H0
            If ComboBox121.SelectedIndex = 1 Then re_1_3 = &H1
            If ComboBox121.SelectedIndex = 2 Then re_1_3 = &H2
            If ComboBox121.SelectedIndex = 3 Then re_1_3 = &H3
            If ComboBox121.SelectedIndex = 4 Then re_1_3 = &H4
            If ComboBox121.SelectedIndex = 5 Then re_1_3 = &H5
            If ComboBox121.SelectedIndex = 6 Then re_1_3 = &H6
            If ComboBox121.SelectedIndex = 7 Then re_1_3 = &H7


            If ComboBox119.SelectedIndex = 0 Then re_1_4 = &H0
            If ComboBox119.SelectedIndex = 1 Then re_1_4 = &H40
            If ComboBox119.SelectedIndex = 2 Then re_1_4 = &H80
            If ComboBox119.SelectedIndex = 3 Then re_1_4 = &HC0

            If ComboBox116.SelectedIndex = 0 Then re_1_5 = &H0
            If ComboBox116.SelectedIndex = 1 Then re_1_5 = &H1
            If ComboBox116.SelectedIndex = 2 Then re_1_5 = &H2
            If ComboBox116.SelectedIndex = 3 Then re_1_5 = &H3

            If ComboBox123.SelectedIndex = 0 Then re_1_6 = &H0
            If ComboBox123.SelectedIndex = 1 Then re_1_6 = &H20

            If ComboBox117.SelectedIndex = 0 Then re_2_1 = &H0
            If ComboBox117.SelectedIndex = 1 Then re_2_1 = &H1
            If ComboBox117.SelectedIndex = 2 Then re_2_1 = &H2
            If ComboBox117.SelectedIndex = 3 Then re_2_1 = &H3
            If ComboBox117.SelectedIndex = 4 Then re_2_1 = &H4
            If ComboBox117.SelectedIndex = 5 Then re_2_1 = &H5
            If ComboBox117.SelectedIndex = 6 Then re_2_1 = &H6
            If ComboBox117.SelectedIndex = 7 Then re_2_1 = &H7

            If ComboBox118.SelectedIndex = 0 Then re_2_2 = &H0
            If ComboBox118.SelectedIndex = 1 Then re_2_2 = &H8

            If ComboBox125.SelectedIndex = 0 Then re_2_3 = &H0
            If ComboBox125.SelectedIndex = 1 Then re_2_3 = &H10

            If ComboBox126.SelectedIndex = 0 Then re_2_4 = &H0
            If ComboBox126.SelectedIndex = 1 Then re_2_4 = &H20

            If ComboBox115.SelectedIndex = 0 Then re_2_5 = &H0
            If ComboBox115.SelectedIndex = 1 Then re_2_5 = &H40

            If ComboBox124.SelectedIndex = 0 Then re_2_6 = &H0
            If ComboBox124.SelectedIndex = 1 Then re_2_6 = &H80


            Dim add As Integer = TextBox547.Text

            Dim Data_pat0 As String

            Dim ADDre1 As String = add \ 256

            Dim ADDre2 As String = add Mod 256

            If TextBox545.Text > 255 Then
                Data_pat0 = 255
            Else
                Data_pat0 = TextBox545.Text
            End If

            Dim Data_patb As String = (re_1_1 + re_1_2 + re_1_3)
            Dim ADDre As String = (re_1_4 + re_1_5 + re_1_6)
            Dim sectorSel As String = Mid(ComboBox5.Text, 1, 2)
            Dim kSel As String = (re_2_1 + re_2_2 + re_2_3 + re_2_4 + re_2_5 + re_2_6)

            Dim w1 As String = "192,0,9," & ADDre1 & "," & ADDre2 & "," & Data_pat0 & "," & Data_patb & "," & ADDre & "," & sectorSel & "," & kSel & ",0,0"
            Dim Write_CMD() As String = Split(w1, ",", -1)

            If Write_CMD.Length <= 1 OrElse Not RightMsg(Write_CMD) Then
                TextBox548.Text = ""
                TextBox548.Text = "Please Enter right msg"
                Exit Sub
            End If

            Timer1.Start()

            Dim data_length As Integer = Write_CMD.Length
            Dim Write_CMD_byte(data_length - 1) As Byte
            For i = 0 To Write_CMD.Length - 1
                Write_CMD_byte(i) = Write_CMD(i)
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

                RS232.Write(Write_CMD_byte, 0, Write_CMD_byte.Length)

                A = 0
                Dim q As Integer = 0
                Do
                    A = RS232.Read(RCmd, q, 50)
                    q = q + A
                    If A > 0 Then

                        If ComboBox113.Text < 1000 Then
                            CRC.TimeDelay(100)
                        Else
                            CRC.TimeDelay(50)
                        End If

                        A = RS232.BytesToRead
                        If A = 0 Then Exit Do
                    End If
                Loop

                TextBox548.Text = ""
                If hex_u Then
                    TextBox548.ForeColor = System.Drawing.Color.Black
                    For i = 0 To q - 1
                        TextBox548.Text += RCmd(i) & ","
                    Next

                    TextBox548.Text = A
                Else
                    PictureBox1.BackColor = Color.Green
                    Label21.BackColor = Color.Green
                    Label21.Text = "Communication!"
                    For i = 0 To q - 1
                        TextBox548.Text += RCmd(i) & ","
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
        TextBox547.Text = "0"
        TextBox545.Text = "0"
        ' 9600bps, 8N1, 2.4Kbps, 240Bytes, 30dBm and 2000ms; the other lists on their first item.
        ComboBox122.SelectedIndex = 3
        ComboBox120.SelectedIndex = 0
        ComboBox121.SelectedIndex = 2
        ComboBox119.SelectedIndex = 0
        ComboBox116.SelectedIndex = 0
        ComboBox117.SelectedIndex = 3
        ComboBox118.SelectedIndex = 0
        ComboBox123.SelectedIndex = 0
        ComboBox124.SelectedIndex = 0
        ComboBox125.SelectedIndex = 0
        ComboBox126.SelectedIndex = 0
        ComboBox115.SelectedIndex = 0
        ' Channel 65, 915.125 MHz, the item RadioButton6_CheckedChanged selects.
        RadioButton6.Checked = True
        ComboBox5.SelectedIndex = 13
        Button398.PerformClick()
    End Sub

End Class

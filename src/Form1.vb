' Drives a serial device from a form. It keeps a combo box of the machine's serial port names
' current, and its send buttons build a byte frame from a comma-separated text box plus fixed
' values, have CRC add a checksum, write the frame to RS232 and show the reply. Timer1 refreshes
' the port list; each send handler stops it while the input is checked and restarts it before the
' exchange. The exchange opens the port with the chosen name, baud rate and read timeout, then
' reads until the line goes quiet. It then checks the reply's checksum and closes the port on
' success and in both catch branches.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The designer-created controls are declared WithEvents so that Handles clauses can bind their
    ''' events.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' When the machine has no serial ports, the list stays empty and setting SelectedIndex
            ' to 0 throws, so the user sees "Device Error" instead.
            For Each sPort As String In My.Computer.Ports.SerialPortNames
                ComboBox114.Items.Add(sPort)
            Next
            ComboBox114.Sorted = True
            ComboBox114.SelectedIndex = 0
        Catch ex As Exception
            MsgBox("Device Error")
        End Try
        ' Timer1 starts even when listing failed, so ports that appear later are picked up by
        ' Timer1_Tick.
        Timer1.Start()
        Timer1.Interval = 1600
    End Sub

    ''' <summary>
    ''' Lists the machine's serial ports again when they have changed, keeping the port that the
    ''' user chose or typed.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ports As String() = My.Computer.Ports.SerialPortNames.ToArray()
        ' The list is left alone only when it has the same number of names and every current name
        ' is in it. For example, COM1,COM3 against a list of COM1,COM3 exits, but COM1,COM4
        ' rebuilds the list.
        If ports.Length = ComboBox114.Items.Count AndAlso ports.All(AddressOf ComboBox114.Items.Contains) Then Exit Sub
        ' The text is saved before Clear so that the user's choice or typed name can be put back
        ' after the items are replaced.
        Dim port As String = ComboBox114.Text
        ComboBox114.Items.Clear()
        ComboBox114.Items.AddRange(ports)
        ComboBox114.Text = port
    End Sub
   
    Private Sub Button402_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button402.Click
        ' A click resets seq to 0 and sets FUN to 9 as Timer2 starts ticking every 900 ms.
        Timer2.Start()
        Timer2.Interval = 900
        FUN = 9
        seq = 0
    End Sub

    Private Sub Button403_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button403.Click
        ' Timer1 is stopped so that the port list cannot be rebuilt while this handler is
        ' validating input and talking to the port.
        Timer1.Stop()

        Dim pulseCount As Integer
        Dim fieldCount, i As Integer
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim crcOK As Boolean
        Dim bytesRead As Integer
        Dim byte1, byte2, byte3, byte4 As String

        Try
            ' Implicit conversion of the text; a non-numeric entry throws and is reported as
            ' "Error".
            pulseCount = TextBox551.Text

            ' Splits pulseCount into four bytes, most significant first. For example, 305419896
            ' gives byte1=18, byte2=52, byte3=86 and byte4=120.
            byte1 = pulseCount \ 16777216
            byte2 = (pulseCount Mod 16777216) \ 65536
            byte3 = (pulseCount Mod 16777216 Mod 65536) \ 256
            byte4 = pulseCount Mod 16777216 Mod 65536 Mod 256
        Catch ex As Exception
            MsgBox("Error")
            Exit Sub
        End Try

        ' The frame is the user's comma-separated fields, then fixed values, then the low 16-bit
        ' half (byte3, byte4) before the high half (byte1, byte2). For 305419896 the tail is
        ' 86,120,18,52.
        Dim fields As String() = Split(TextBox550.Text & ",16,0,0,0,2,4," & byte3 & "," & byte4 & "," & byte1 & "," & byte2 & "", ",")

        ' More than three fields are required, and RightMsg must accept them, before anything is
        ' sent.
        If fields.Length <= 3 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()

        fieldCount = fields.Length
        ' The array has fieldCount + 2 elements. GetCRC is given only the fieldCount payload bytes,
        ' and the whole array, including the last two bytes, is written.
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            ' Each text field becomes one byte of the request in order.
            request(i) = CByte(fields(i))
        Next
        CRC.GetCRC(request, fieldCount)

        ' The port is closed first because PortName and the other settings are applied before
        ' Open.
        If RS232.IsOpen Then RS232.Close()


        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            ' ReadTimeout is in milliseconds from ComboBox127. A Read that waits longer throws
            ' TimeoutException, which shows "Read Timeout".
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            Dim received As Integer = 0
            ' Read blocks until at least one byte arrives. After each chunk the loop pauses and
            ' ends when no further bytes are waiting, so a quiet line marks the end of the reply.
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    ' Slower lines get the longer pause. At 2400 baud a 10-bit byte takes about
                    ' 4.2 ms, so 100 ms covers roughly 24 more bytes.
                    If CDbl(ComboBox113.Text) <= 2400 Then CRC.TimeDelay(100) Else CRC.TimeDelay(50)
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then Exit Do
                End If
            Loop
            ' replyCRC is filled with the two bytes that are shown after the data in both
            ' outcomes.
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            ' The reply is shown as decimal byte values separated by commas, followed by the two
            ' checksum bytes in parentheses.
            TextBox548.Text = ""
            If crcOK = True Then
                Button403.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
            Else
                Button403.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
            End If
            ' The port is closed after every exchange, so the next click reopens it with the
            ' current settings.
            RS232.Close()
        Catch ex As TimeoutException
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            Button403.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Read Timeout"
        Catch ex As Exception
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            Button403.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
        End Try
    End Sub

    Private Sub Button405_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button405.Click
        ' As in Button403_Click, Timer1 is paused while the request is validated.
        Timer1.Stop()

        Dim fieldCount, i As Integer
        Dim reply(512) As Byte
        Dim replyCRC(2) As Byte
        Dim crcOK As Boolean
        Dim bytesRead As Integer

        Dim elc As String
        ' ComboBox2's first entry sends 0 and its second sends 255 in the fourth fixed position of
        ' the frame.
        If ComboBox2.SelectedIndex = 0 Then elc = 0 Else If ComboBox2.SelectedIndex = 1 Then elc = 255

        ' The frame is the user's fields followed by 5, 0, 59, the chosen value and 0.
        Dim fields As String() = Split(TextBox550.Text & ",5,0,59," & elc & ",0", ",")

        ' Only more than one field is required here, then RightMsg must accept the array.
        If fields.Length <= 1 OrElse Not RightMsg(fields) Then
            TextBox548.Text = ""
            TextBox548.Text = "Please Enter right msg"
            Exit Sub
        End If
        Timer1.Start()

        fieldCount = fields.Length
        ' The request has two more slots than fields, as in Button403_Click.
        Dim request(fieldCount + 1) As Byte
        For i = 0 To fields.Length - 1
            request(i) = CByte(fields(i))
        Next
        ' Only the fieldCount payload bytes are passed as the count to GetCRC.
        CRC.GetCRC(request, fieldCount)

        ' An open port is closed so that its settings can be changed below.
        If RS232.IsOpen Then RS232.Close()


        Try
            RS232.PortName = ComboBox114.Text
            RS232.BaudRate = CInt(ComboBox113.Text)
            RS232.DataBits = 8
            RS232.Parity = IO.Ports.Parity.None
            RS232.StopBits = IO.Ports.StopBits.One
            RS232.ReadTimeout = CInt(ComboBox127.Text)
            RS232.Open()
            RS232.Write(request, 0, request.Length)
            bytesRead = 0
            Dim received As Integer = 0
            ' The read loop is the same one used in Button403_Click: read, pause, and stop once
            ' BytesToRead is zero.
            Do
                bytesRead = RS232.Read(reply, received, 30)
                received = received + bytesRead
                If bytesRead > 0 Then
                    If CDbl(ComboBox113.Text) <= 2400 Then CRC.TimeDelay(100) Else CRC.TimeDelay(50)
                    bytesRead = RS232.BytesToRead
                    If bytesRead = 0 Then Exit Do
                End If
            Loop
            ' replyCRC receives the two checksum bytes that are displayed in either outcome.
            crcOK = CRC.CheckCRC(reply, received, replyCRC)
            TextBox548.Text = ""
            ' A good checksum turns Button405 green and lists the reply bytes in black.
            If crcOK = True Then
                Button405.BackColor = Color.Green
                TextBox548.ForeColor = Color.Black
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
                TextBox548.Text = TextBox548.Text & "(Right CRC)"
            Else
                Button405.BackColor = Color.Red
                TextBox548.ForeColor = Color.Red
                TextBox548.Text = TextBox548.Text & "(ERROR CRC)"
                For i = 0 To received - 1
                    TextBox548.Text = TextBox548.Text & reply(i) & ","
                Next
                TextBox548.Text = TextBox548.Text & "(" & replyCRC(0) & "),(" & replyCRC(1) & ")"
            End If
            ' The port is closed after the reply has been displayed.
            RS232.Close()
        Catch ex As TimeoutException
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            Button405.BackColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Read Timeout"
        Catch ex As Exception
            Button405.BackColor = Color.Red
            RS232.Close()
            TextBox548.Text = ""
            TextBox548.ForeColor = Color.Red
            TextBox548.Text = TextBox548.Text & "Other"
        End Try
    End Sub

End Class

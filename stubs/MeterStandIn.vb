' Stand-in for the pulse meter and its RF module, the device that the setting tool talks to (see
' README). It is not the device: it keeps in memory the few settings that the tool reads and writes,
' from the starting state below on every run. It reads the tool's requests on standard input and
' writes its replies on standard output; socat joins it to the pseudo-terminal that the tool opens
' as its serial port. A request it does not answer gets no reply, and the tool then times out.
Imports System.IO

Module MeterStandIn

    ReadOnly Check As New CRC()

    ' Meter mode: Modbus RTU with the CRC of the CRC class.
    Dim address As Integer = 3
    Dim pulses As Long = 12345
    Dim rate As Integer = 100
    Dim dec As Integer = 1
    Dim elc As Boolean = False
    ' Coils 48, 55, 56 and 57 open the address, baud, pulse rate and DEC registers for writing.
    ReadOnly opened As New HashSet(Of Integer)

    ' RF-module mode, entered by coil 10 = 172,0. The module's nine setting bytes, in the order that
    ' RF Read shows them: ID high, ID low, net ID, 9600 8N1 2.4Kbps, 240 bytes and 30dBm, channel 65,
    ' the flags byte, a spare byte and the key.
    Dim moduleMode As Boolean = False
    ReadOnly settings() As Byte = {0, 1, 0, &H62, 0, 65, 0, 0, 0}

    Sub Main()
        Dim input As Stream = Console.OpenStandardInput()
        Dim output As Stream = Console.OpenStandardOutput()
        Dim received(511) As Byte
        Dim count As Integer = 0
        Do
            Dim n As Integer = input.Read(received, count, received.Length - count)
            If n <= 0 Then Exit Do
            count += n
            Dim size As Integer = FrameSize(received, count)
            ' The rest of the request is still to come.
            If size = 0 OrElse count < size Then Continue Do
            If size > 0 Then
                Dim reply() As Byte = Answer(received.Take(size).ToArray())
                If reply IsNot Nothing Then
                    output.Write(reply, 0, reply.Length)
                    output.Flush()
                End If
            End If
            count = 0
        Loop
    End Sub

    ''' <summary>
    ''' The length of the request that starts the received bytes, 0 while too few have come to tell,
    ''' or -1 when no request starts that way.
    ''' </summary>
    Function FrameSize(received() As Byte, count As Integer) As Integer
        If moduleMode Then
            Select Case received(0)
                Case 193 : Return 3
                Case 192 : Return 12
                Case 255 : Return 8
            End Select
            Return -1
        End If
        If count < 2 Then Return 0
        Select Case received(1)
            Case 3, 5 : Return 8
            Case 16 : Return If(count < 7, 0, 9 + received(6))
        End Select
        Return -1
    End Function

    Function Answer(request() As Byte) As Byte()
        Dim crc(2) As Byte
        If moduleMode Then Return AnswerModule(request, crc)
        If Not Check.CheckCRC(request, request.Length, crc) Then Return Nothing
        If request(0) <> address AndAlso request(0) <> 255 Then Return Nothing
        Dim start As Integer = request(2) * 256 + request(3)
        Dim value As Integer = request(4) * 256 + request(5)
        Select Case request(1)
            Case 3
                Dim reply As New List(Of Byte) From {request(0), 3, CByte(value * 2)}
                For register As Integer = start To start + value - 1
                    reply.Add(CByte(Read(register) >> 8))
                    reply.Add(CByte(Read(register) And &HFF))
                Next
                Return Signed(reply)
            Case 5
                WriteCoil(start, value)
                Return request
            Case Else
                If {48, 55, 56, 57}.Contains(start) AndAlso Not opened.Contains(start) Then
                    Return Signed(New List(Of Byte) From {request(0), 16 + 128, 1})
                End If
                Write(start, request.Skip(7).Take(request(6)).ToArray())
                Return Signed(request.Take(6).ToList())
        End Select
    End Function

    Function Read(register As Integer) As Integer
        Select Case register
            Case 0 : Return CInt(pulses And &HFFFF)
            Case 1 : Return CInt((pulses >> 16) And &HFFFF)
            Case 52 : Return If(elc, &H20, 0)
            Case 208 : Return rate
            Case 210 : Return address << 8
            Case 215 : Return dec << 8
        End Select
        Return 0
    End Function

    Sub WriteCoil(coil As Integer, value As Integer)
        Select Case coil
            Case 48, 55, 56, 57
                If value = 0 Then opened.Add(coil) Else opened.Remove(coil)
            Case 59
                elc = (value = 0)
            Case 10
                moduleMode = (value = 172 * 256)
        End Select
    End Sub

    ' A baud rate (register 55) changes nothing on a pseudo-terminal.
    Sub Write(start As Integer, data() As Byte)
        Select Case start
            Case 0 : pulses = data(0) * 256 + data(1) + (data(2) * 256 + data(3)) * 65536L
            Case 48 : address = data(0)
            Case 56 : rate = data(0) * 256 + data(1)
            Case 57 : dec = data(0)
        End Select
    End Sub

    ''' <summary>
    ''' RF Read (193,0,9) and RF Set (192,0,9 and nine bytes) get 193 or 192, 0, 9 and the settings;
    ''' the meter's frame 255,5,0,10,0,0 returns to meter mode with no reply.
    ''' </summary>
    Function AnswerModule(request() As Byte, crc() As Byte) As Byte()
        If request(0) = 255 Then
            If request.Take(6).SequenceEqual(New Byte() {255, 5, 0, 10, 0, 0}) AndAlso Check.CheckCRC(request, 8, crc) Then
                moduleMode = False
            End If
            Return Nothing
        End If
        If request(1) <> 0 OrElse request(2) <> 9 Then Return Nothing
        If request(0) = 192 Then Array.Copy(request, 3, settings, 0, 9)
        Return request.Take(3).Concat(settings).ToArray()
    End Function

    Function Signed(reply As List(Of Byte)) As Byte()
        reply.AddRange({0, 0})
        Dim frame() As Byte = reply.ToArray()
        Check.GetCRC(frame, frame.Length - 2)
        Return frame
    End Function
End Module

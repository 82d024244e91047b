''' <summary>
''' The Modbus RTU CRC-16 (start &HFFFF, reflected polynomial &HA001) of the frames sent to and read
''' from the meter, and the pause the receive loops take before they look for more bytes.
''' </summary>
Public Class CRC

    ''' <summary>
    ''' Puts the CRC of data(0) to data(n - 1) into data(n), low byte, and data(n + 1), high byte.
    ''' </summary>
    Public Sub GetCRC(ByVal data() As Byte, ByVal n As Integer)
        Dim value As Integer = Compute(data, n)
        data(n) = CByte(value And &HFF)
        data(n + 1) = CByte(value >> 8)
    End Sub

    ''' <summary>
    ''' Computes the CRC of the first n - 2 received bytes into crc(0), low byte, and crc(1), high
    ''' byte, and tells whether they equal the last two received bytes.
    ''' </summary>
    Public Function CheckCRC(ByVal data() As Byte, ByVal n As Integer, ByVal crc() As Byte) As Boolean
        Dim value As Integer = Compute(data, n - 2)
        crc(0) = CByte(value And &HFF)
        crc(1) = CByte(value >> 8)
        Return n >= 2 AndAlso crc(0) = data(n - 2) AndAlso crc(1) = data(n - 1)
    End Function

    ''' <summary>
    ''' Waits ms milliseconds on the calling thread. No messages are pumped, so no timer tick runs
    ''' in the middle of an exchange.
    ''' </summary>
    Public Sub TimeDelay(ByVal ms As Integer)
        Threading.Thread.Sleep(ms)
    End Sub

    Private Function Compute(ByVal data() As Byte, ByVal n As Integer) As Integer
        Dim value As Integer = &HFFFF
        For i As Integer = 0 To n - 1
            value = value Xor data(i)
            For bit As Integer = 1 To 8
                If (value And 1) = 1 Then
                    value = (value >> 1) Xor &HA001
                Else
                    value = value >> 1
                End If
            Next
        Next
        Return value
    End Function
End Class

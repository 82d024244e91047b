Imports Xunit

Public Class CRCTests

    ReadOnly crc As New CRC()

    <Fact>
    Public Sub GetCRCSignsAKnownModbusFrame()
        ' Read holding registers 0 and 1 of address 1: the CRC is &H0BC4, low byte first.
        Dim frame() As Byte = {1, 3, 0, 0, 0, 2, 0, 0}
        crc.GetCRC(frame, 6)
        Assert.Equal(New Byte() {1, 3, 0, 0, 0, 2, &HC4, &HB}, frame)
    End Sub

    <Fact>
    Public Sub CheckCRCShowsTheCRCAndRejectsAReplyWithOneByteChanged()
        Dim reply() As Byte = {1, 3, 0, 0, 0, 2, &HC4, &HB}
        ' CheckCRC fills only the first two bytes of shown with the CRC it finds.
        Dim shown(2) As Byte
        Assert.True(crc.CheckCRC(reply, 8, shown))
        Assert.Equal(New Byte() {&HC4, &HB}, shown.Take(2))
        ' Changing register count 2 to 3 must make the check fail.
        reply(5) = 3
        Assert.False(crc.CheckCRC(reply, 8, shown))
    End Sub
End Class

Imports System.Windows.Forms
Imports Xunit

''' <summary>The jobs of Form1's buttons, run against the meter stand-in.</summary>
Public Class MeterTests

    Shared Function Checked(form As Form1, name As String) As Boolean
        Return Find(Of RadioButton)(form, name).Checked
    End Function

    Shared Function Index(form As Form1, name As String) As Integer
        Return Find(Of ComboBox)(form, name).SelectedIndex
    End Function

    <Fact>
    Public Sub ReadShowsTheMetersSettings()
        OnMeter(Sub(form)
                    Click(form, "Button402")
                    Assert.Equal("3", Text(form, "TextBox2"))
                    Assert.Equal("100", Text(form, "ComboBox3"))
                    Assert.True(Checked(form, "RadioButton2"))
                    Assert.True(Checked(form, "RadioButton4"))
                    Assert.Equal("12345", Text(form, "TextBox551"))

                    ' With TextBox550 empty the job stops before sending and reports in
                    ' TextBox548.
                    Find(Of TextBox)(form, "TextBox550").Text = ""
                    Click(form, "Button402")
                    Assert.Equal("Please Enter right msg", Text(form, "TextBox548"))
                End Sub)
    End Sub

    <Fact>
    Public Sub SetWritesAddressPulseRateElcAndDec()
        OnMeter(Sub(form)
                    Find(Of TextBox)(form, "TextBox2").Text = "5"
                    Find(Of ComboBox)(form, "ComboBox3").Text = "20000"
                    Find(Of RadioButton)(form, "RadioButton1").Checked = True
                    Find(Of RadioButton)(form, "RadioButton5").Checked = True
                    Click(form, "Button4")
                    Assert.Equal("5", Text(form, "TextBox550"))

                    ' The fields are cleared and the other radio buttons checked so that only the
                    ' following Read can restore the values just written.
                    Find(Of TextBox)(form, "TextBox2").Text = ""
                    Find(Of ComboBox)(form, "ComboBox3").Text = ""
                    Find(Of RadioButton)(form, "RadioButton2").Checked = True
                    Find(Of RadioButton)(form, "RadioButton3").Checked = True
                    Click(form, "Button402")
                    Assert.Equal("5", Text(form, "TextBox2"))
                    Assert.Equal("20000", Text(form, "ComboBox3"))
                    Assert.True(Checked(form, "RadioButton1"))
                    Assert.True(Checked(form, "RadioButton5"))

                    ' An address of 256 and an empty pulse rate are both refused with the same
                    ' message.
                    Find(Of TextBox)(form, "TextBox2").Text = "256"
                    Click(form, "Button4")
                    Assert.Equal("Please Enter right msg", Text(form, "TextBox548"))
                    Find(Of TextBox)(form, "TextBox2").Text = "5"
                    Find(Of ComboBox)(form, "ComboBox3").Text = ""
                    Click(form, "Button4")
                    Assert.Equal("Please Enter right msg", Text(form, "TextBox548"))
                End Sub)
    End Sub

    <Fact>
    Public Sub AWrongAddressTimesOut()
        OnMeter(Sub(form)
                    Find(Of TextBox)(form, "TextBox550").Text = "9"
                    Find(Of ComboBox)(form, "ComboBox127").Text = "500"
                    Click(form, "Button402")
                    Assert.Equal("Read Timeout", Text(form, "TextBox548"))
                    Assert.Equal("Device Communication failed!", Text(form, "Label21"))
                    Assert.Equal("1", Text(form, "TextBox2"))
                End Sub)
    End Sub

    Shared Sub Connect(form As Form1)
        Click(form, "Button400")
        Assert.True(Find(Of Button)(form, "Button397").Enabled)
        Assert.True(Find(Of Button)(form, "Button398").Enabled)
        Assert.True(Find(Of Button)(form, "Button399").Enabled)
    End Sub

    <Fact>
    Public Sub ConnectReadsTheRFModule()
        OnMeter(Sub(form)
                    ' An empty address is refused and leaves the RF buttons disabled. Any address
                    ' the meter answers then works, and 255 is one of them.
                    Find(Of TextBox)(form, "TextBox550").Text = ""
                    Click(form, "Button400")
                    Assert.Equal("Please Enter right msg", Text(form, "TextBox548"))
                    Assert.False(Find(Of Button)(form, "Button398").Enabled)
                    Find(Of TextBox)(form, "TextBox550").Text = "255"
                    Connect(form)
                    Assert.Equal("1", Text(form, "TextBox547"))
                    Assert.Equal(2, Index(form, "ComboBox121"))
                    Assert.Equal(0, Index(form, "ComboBox116"))
                    Assert.StartsWith("65 ", Text(form, "ComboBox5"))
                End Sub)
    End Sub

    <Fact>
    Public Sub RFSetWritesTheModuleSettings()
        OnMeter(Sub(form)
                    Connect(form)
                    Find(Of RadioButton)(form, "RadioButton6").Checked = True
                    Find(Of ComboBox)(form, "ComboBox5").SelectedIndex = 18
                    Find(Of TextBox)(form, "TextBox547").Text = "300"
                    Find(Of ComboBox)(form, "ComboBox121").SelectedIndex = 4
                    Find(Of ComboBox)(form, "ComboBox116").SelectedIndex = 2
                    Click(form, "Button398")
                    Find(Of TextBox)(form, "TextBox547").Text = ""
                    Click(form, "Button399")
                    Assert.Equal("300", Text(form, "TextBox547"))
                    Assert.StartsWith("70 ", Text(form, "ComboBox5"))
                    Assert.Equal(4, Index(form, "ComboBox121"))
                    Assert.Equal(2, Index(form, "ComboBox116"))

                    Find(Of RadioButton)(form, "RadioButton6").Checked = True
                    ' 70000 does not fit the two ID bytes and an empty ID has no value. TextBox548
                    ' is cleared first, so the message seen must come from this click.
                    For Each id In {"70000", ""}
                        Find(Of TextBox)(form, "TextBox547").Text = id
                        Find(Of TextBox)(form, "TextBox548").Text = ""
                        Click(form, "Button398")
                        Assert.Equal("Please Enter right msg", Text(form, "TextBox548"))
                    Next
                End Sub)
    End Sub

    <Fact>
    Public Sub ResetWritesTheStartingSettings()
        OnMeter(Sub(form)
                    Connect(form)
                    Find(Of RadioButton)(form, "RadioButton8").Checked = True
                    Find(Of ComboBox)(form, "ComboBox5").SelectedIndex = 20
                    Find(Of TextBox)(form, "TextBox547").Text = "300"
                    Find(Of ComboBox)(form, "ComboBox121").SelectedIndex = 4
                    Click(form, "Button398")
                    Click(form, "Button397")
                    Find(Of TextBox)(form, "TextBox547").Text = ""
                    Click(form, "Button399")
                    Assert.Equal("0", Text(form, "TextBox547"))
                    Assert.StartsWith("65 ", Text(form, "ComboBox5"))
                    Assert.Equal(2, Index(form, "ComboBox121"))
                    Assert.Equal(3, Index(form, "ComboBox117"))
                End Sub)
    End Sub

    <Fact>
    Public Sub DisconnectReturnsToTheMeter()
        OnMeter(Sub(form)
                    Connect(form)
                    Click(form, "Button401")
                    Assert.False(Find(Of Button)(form, "Button397").Enabled)
                    Assert.False(Find(Of Button)(form, "Button398").Enabled)
                    Assert.False(Find(Of Button)(form, "Button399").Enabled)
                    Click(form, "Button402")
                    Assert.Equal("3", Text(form, "TextBox2"))
                    Assert.Equal("Communicating!", Text(form, "Label21"))
                End Sub)
    End Sub
End Class

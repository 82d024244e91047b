Imports System.IO.Ports
Imports System.Windows.Forms
Imports Xunit

Public Class FormTests

    ''' <summary>
    ''' Items and GetPortNames can come in any order, so both are sorted ordinally before they are
    ''' compared.
    ''' </summary>
    Shared Function Sorted(ports As IEnumerable) As String()
        Return ports.Cast(Of String)().OrderBy(Function(p) p, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub OpensWithTheMachinesSerialPorts()
        OnForm(Sub(form)
                   Assert.True(form.Visible)
                   Assert.Equal(Sorted(SerialPort.GetPortNames()), Sorted(Find(Of ComboBox)(form, "ComboBox114").Items))
               End Sub)
    End Sub

    <Fact>
    Public Sub ATimer1TickKeepsATypedPortAndListsTheMachinesPorts()
        OnForm(Sub(form)
                   Dim ports As ComboBox = Find(Of ComboBox)(form, "ComboBox114")
                   ' A port that no longer exists and a typed port set apart which entries a
                   ' refresh rebuilds and which text it keeps.
                   ports.Items.Add("/dev/gone")
                   ports.Text = "/tmp/typed"
                   ' Pump gives the form's timer up to ten seconds to rebuild the list without the
                   ' stale entry.
                   Pump(Function() Not ports.Items.Contains("/dev/gone"), 10)
                   Assert.Equal("/tmp/typed", ports.Text)
                   Assert.Equal(Sorted(SerialPort.GetPortNames()), Sorted(ports.Items))
               End Sub)
    End Sub
End Class

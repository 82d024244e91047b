Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs Form1 as the program does, on an STA thread with its own message loop, and, for the jobs,
''' joins it to a meter stand-in in its starting state on a pseudo-terminal of its own. The tests
''' run with stubs/bin/libmodemlines.so preloaded (tests/run).
''' </summary>
Friend Module Bench

    ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    Sub OnForm(body As Action(Of Form1))
        Dim failure As Exception = Nothing
        Dim ui As New Thread(
            Sub()
                Try
                    Using form As New Form1()
                        form.Show()
                        body(form)
                    End Using
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Runs body on Form1 with the stand-in's port typed into Serial Port.</summary>
    Sub OnMeter(body As Action(Of Form1))
        Dim port As String = Path.Combine(Path.GetTempPath(), "meter-" & Guid.NewGuid().ToString("N"))
        Dim standIn As String = Path.Combine(Root, "stubs", "bin", "Debug", "net48", "MeterStandIn.exe")
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat", $"PTY,link={port},raw,echo=0 ""EXEC:mono {standIn}""") With {.UseShellExecute = False})
        Try
            Pump(Function() File.Exists(port), 10)
            OnForm(Sub(form)
                       Find(Of ComboBox)(form, "ComboBox114").Text = port
                       body(form)
                   End Sub)
        Finally
            socat.Kill()
            socat.WaitForExit()
            File.Delete(port)
        End Try
    End Sub

    Function Find(Of T As Control)(form As Form1, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Function Text(form As Form1, name As String) As String
        Return Find(Of Control)(form, name).Text
    End Function

    ''' <summary>Clicks the button and lets the form's timers run the steps it starts.</summary>
    Sub Click(form As Form1, name As String)
        Find(Of Button)(form, name).PerformClick()
        Dim steps As Windows.Forms.Timer = CType(GetType(Form1).GetProperty("Timer2", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Windows.Forms.Timer)
        Pump(Function() Not steps.Enabled, 60)
    End Sub

    Sub Pump(done As Func(Of Boolean), seconds As Integer)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until done()
            If Date.Now > deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub
End Module

Imports System.Diagnostics
Imports System.IO

''' <summary>
''' A socat pty pair, /dev/ttySn for the program and /dev/ttyS(n+1) for the device, with the
''' device stand-in (stubs/Devices, e.g. mode "rtu", "optidew", "s4000") on the second end.
''' Send writes a line to its stdin and returns the next printed line holding Answer. Dispose
''' ends both.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public ReadOnly Port As String
    Private ReadOnly Dev As String
    Private ReadOnly Socat, Device As Process
    Private ReadOnly Out As New Concurrent.BlockingCollection(Of String)

    Public Sub New(n As Integer, Mode As String)
        Port = "/dev/ttyS" & n
        Dev = "/dev/ttyS" & (n + 1)
        Socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={Port} pty,raw,echo=0,link={Dev}") With {.UseShellExecute = False})
        Dim sw = Stopwatch.StartNew
        Do Until (File.Exists(Port) And File.Exists(Dev)) Or sw.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
        Dim Root = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(Root, "stubs"))
            Root = Path.GetDirectoryName(Root)
        Loop
        Dim Exe = Path.Combine(Root, "stubs", "Devices", "bin", "Debug", "net48", "Devices.exe")
        Device = Process.Start(New ProcessStartInfo("mono", $"""{Exe}"" {Mode} {Dev}") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler Device.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Out.Add(e.Data)
        Device.BeginOutputReadLine()
        Try
            Next_("running")
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Under dotnet test, Application.StartupPath is the SDK's test host folder, not the output
    ''' folder that holds the program's Devices and Theme: copy them beside the host, so the
    ''' program's own code finds them there.
    ''' </summary>
    Public Shared Sub ShipBesideHost()
        For Each Folder In {"Devices", "Theme"}
            Dim Dst = Path.Combine(Application.StartupPath, Folder)
            If Directory.Exists(Dst) Then Directory.Delete(Dst, True)
            Directory.CreateDirectory(Dst)
            For Each f In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Folder))
                File.Copy(f, Path.Combine(Dst, Path.GetFileName(f)))
            Next
        Next
    End Sub

    ' The next printed line containing What (10 s at most)
    Private Function Next_(What As String) As String
        Dim Line As String = Nothing
        Do While Out.TryTake(Line, 10000)
            If Line.Contains(What) Then Return Line
        Loop
        Throw New TimeoutException("stand-in printed no " & What)
    End Function

    Public Function Send(Line As String, Optional Answer As String = "stdin") As String
        Device.StandardInput.WriteLine(Line)
        Return Next_(Answer)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In {Device, Socat}
            Try
                p.Kill()
                p.WaitForExit(2000)
            Catch
            End Try
        Next
        File.Delete(Port)
        File.Delete(Dev)
    End Sub
End Class

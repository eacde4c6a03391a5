Imports System.Diagnostics
Imports System.IO

''' <summary>
''' The device stand-in (stubs/Devices, e.g. mode "rtu", "optidew", "s4000", "tcp"), on the second
''' end of a socat pty pair, /dev/ttySn for the program and /dev/ttyS(n+1) for the device, or alone.
''' Send writes a line to its stdin and returns the next printed line holding Answer; Said is all
''' it has printed. Dispose ends both.
''' </summary>
Public Class StandIn
    Implements IDisposable

    ''' <summary>The repository folder, above the test output.</summary>
    Public Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public ReadOnly Port, Dev As String
    Private ReadOnly Socat As Process
    Private Device As Process
    Private ReadOnly Out As New Concurrent.BlockingCollection(Of String)
    Private ReadOnly Log As New Text.StringBuilder

    Public Sub New(n As Integer, Mode As String, Optional Extra As String = "")
        Port = "/dev/ttyS" & n
        Dev = "/dev/ttyS" & (n + 1)
        ' socat, killed, leaves its links behind.
        File.Delete(Port)
        File.Delete(Dev)
        Socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={Port} pty,raw,echo=0,link={Dev}") With {.UseShellExecute = False})
        Pump(Function() File.Exists(Port) And File.Exists(Dev), 5)
        Start($"{Mode} {Dev} {Extra}")
    End Sub

    ''' <summary>The stand-in alone, e.g. Mode "tcp" with Args the port.</summary>
    Public Sub New(Mode As String, Args As String)
        Start($"{Mode} {Args}")
    End Sub

    Private Sub Start(Args As String)
        ' The stand-in built in the same configuration as the tests
        Dim Config = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)).Parent.Name
        Dim Exe = Path.Combine(Root, "stubs", "Devices", "bin", Config, "net48", "Devices.exe")
        Device = Process.Start(New ProcessStartInfo("mono", $"""{Exe}"" {Args}") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler Device.OutputDataReceived, Sub(s, e)
                                                  If e.Data Is Nothing Then Exit Sub
                                                  SyncLock Log : Log.Append(e.Data).Append(vbLf) : End SyncLock
                                                  Out.Add(e.Data)
                                              End Sub
        Device.BeginOutputReadLine()
        Try
            Next_("running")
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>Pumps messages until Cond holds (True) or Secs pass (False).</summary>
    Public Shared Function Pump(Cond As Func(Of Boolean), Optional Secs As Double = 15) As Boolean
        Dim Sw = Stopwatch.StartNew
        Do
            Application.DoEvents()
            If Cond() Then Return True
            Threading.Thread.Sleep(20)
        Loop While Sw.Elapsed.TotalSeconds < Secs
        Return False
    End Function

    ''' <summary>Runs Act, answering each message box it opens with Yes (an InputBox with OK, a save dialog with Save); returns their texts.</summary>
    Public Shared Function Answer(Act As Action) As String
        Dim Texts As String = ""
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each m In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                   For Each fi In m.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String))
                                       Texts &= fi.GetValue(m) & vbLf
                                   Next
                                   If m.GetType.Name = "DialogForm" Then
                                       ' A file dialog saves to the name the test gave it
                                       m.Controls.OfType(Of Button).First(Function(x) x.Text = "Save").PerformClick()
                                   Else
                                       ' InputBox's plain form returns its text only on OK
                                       m.DialogResult = If(m.GetType Is GetType(Form), DialogResult.OK, DialogResult.Yes)
                                   End If
                               Next
                           End Sub
        t.Start()
        Act()
        t.Dispose()
        Return Texts
    End Function

    ''' <summary>Runs Body with the program's settings in a new blank file, deleted after.</summary>
    Public Shared Sub WithBlankSettings(Body As Action(Of String))
        Dim Settings = Path.GetTempFileName, Was = MyUserSettings.FilePath
        Try
            Assert.True(MyUserSettings.CreateBlankFile(Settings))
            MyUserSettings.FilePath = Settings
            Body(Settings)
        Finally
            MyUserSettings.FilePath = Was
            File.Delete(Settings)
        End Try
    End Sub

    Private Shared Function FindRoot(Dir As String) As String
        Do Until Directory.Exists(Path.Combine(Dir, "stubs"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd("/"c))
        Loop
        Return Dir
    End Function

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

    Public Function Said() As String
        SyncLock Log
            Return Log.ToString
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In {Device, Socat}
            Try
                p.Kill()
                p.WaitForExit(2000)
            Catch
            End Try
        Next
        If Port IsNot Nothing Then
            File.Delete(Port)
            File.Delete(Dev)
        End If
    End Sub
End Class

' Test support: a fresh device folder for each test, one UI thread for every screen, the event
' loop, and the message boxes the screens raise.
Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Device
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread

    ''' <summary>The run folder the test command prepares (printer.out, the COM ports).</summary>
    Function RunFolder() As String
        Dim folder As String = Environment.GetEnvironmentVariable("TORRETOR_RUN")
        If String.IsNullOrEmpty(folder) Then Throw New InvalidOperationException("TORRETOR_RUN is not set: run the tests with the README's test command.")
        Return folder
    End Function

    ''' <summary>
    ''' Runs a test's body on the one UI thread, after laying the device folder afresh from the
    ''' shipped data and clearing the program's slots. Whatever is left open is closed after it.
    ''' </summary>
    Sub Run(ByVal body As Action)
        If UiThread Is Nothing Then
            Torretor.My.MyApplication.UseDeviceLineEnds()
            UiThread = New Thread(AddressOf Loop_)
            UiThread.IsBackground = True
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Using finished As New ManualResetEventSlim(False)
            Work.Add(Sub()
                         Try
                             Reset()
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             CloseScreens()
                             finished.Set()
                         End Try
                     End Sub)
            finished.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub Loop_()
        For Each item As Action In Work.GetConsumingEnumerable()
            item()
        Next
    End Sub

    Private Sub Reset()
        Directory.SetCurrentDirectory(RunFolder())
        Dim lay As New ProcessStartInfo("bash", Path.Combine(RepoFolder(), "stubs", "device", "lay-device.sh"))
        lay.UseShellExecute = False
        Using p As Process = Process.Start(lay)
            p.WaitForExit()
        End Using
        Array.Clear(starter.dbHoldValues, 0, starter.dbHoldValues.Length)
        Array.Clear(starter.dbLongValues, 0, starter.dbLongValues.Length)
        starter.TicketVoidFlag = 0
        starter.CurrentIpAddress = ""
        Messages.Clear()
        Answers.Clear()
        Answer()
    End Sub

    Function RepoFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "dordalia", "CUSTOM.A")) OrElse Path.GetDirectoryName(folder.TrimEnd("/"c)) Is Nothing
            folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        Return folder
    End Function

    Private Sub CloseScreens()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Writes a device file (\dordalia\name) with CRLF line ends.</summary>
    Sub WriteDeviceFile(ByVal name As String, ByVal ParamArray lines() As String)
        File.WriteAllText("/dordalia/" & name, String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    ''' <summary>Sets one CUSTOM.A code, keeping the rest (the last line of a code wins).</summary>
    Sub SetCustom(ByVal code As String, ByVal value As String)
        File.AppendAllText("/dordalia/CUSTOM.A", code & value & vbCrLf)
        ReadCustomLayout()
    End Sub

    Function DeviceLines(ByVal name As String) As String()
        If Not File.Exists("/dordalia/" & name) Then Return New String() {}
        Return File.ReadAllLines("/dordalia/" & name).Where(Function(l) l.Trim <> "").ToArray()
    End Function

    ''' <summary>What the printer stand-in has received so far.</summary>
    Function Printed() As String
        Dim out As String = Path.Combine(RunFolder(), "printer.out")
        If Not File.Exists(out) Then Return ""
        Using s As New FileStream(out, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s, Text.Encoding.GetEncoding(28591))
            Return r.ReadToEnd()
        End Using
    End Function

    ''' <summary>Runs the event loop for a while, so timers tick and screens open.</summary>
    Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>Runs the event loop until a screen of type T is open and returns it.</summary>
    Function WaitFor(Of T As Form)(Optional ByVal seconds As Integer = 10) As T
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            Dim found As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) Not f.IsDisposed)
            If found IsNot Nothing Then Return found
            Thread.Sleep(5)
        Loop While DateTime.Now < until
        Throw New TimeoutException(GetType(T).Name & " did not open; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.Name)) & "; messages: " & String.Join(" | ", Messages))
    End Function

    ''' <summary>Every message box text raised since the test began, in order.</summary>
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>Buttons to press on the coming message boxes, in order (OK when none is left).</summary>
    Friend ReadOnly Answers As New Queue(Of DialogResult)
    Private WithEvents Watcher As System.Windows.Forms.Timer

    ''' <summary>
    ''' Answers message boxes while the test runs: each one's text is kept in Messages and the
    ''' next button in Answers is pressed.
    ''' </summary>
    Sub Answer(ByVal ParamArray buttons() As DialogResult)
        For Each b As DialogResult In buttons
            Answers.Enqueue(b)
        Next
        If Watcher Is Nothing Then
            Watcher = New System.Windows.Forms.Timer()
            Watcher.Interval = 20
        End If
        Watcher.Enabled = True
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(text IsNot Nothing, CStr(text.GetValue(f)), f.Text))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>Types into a box and presses a button.</summary>
    Sub Enter(ByVal box As TextBox, ByVal text As String, ByVal button As Button)
        box.Text = text
        button.PerformClick()
        Application.DoEvents()
    End Sub
End Module

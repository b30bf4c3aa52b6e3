' Runs the program's tests in-process. Main starts a local chat server process and a timer that
' answers modal dialogs, then RunTests finds each method marked with TestAttribute and invokes it
' in a fresh temp folder holding copied INI files. Tests drive the main form through Pump,
' WaitFor, Raise, Click and SignIn, and they assert with Check and Equal, which add the last
' dialog text to each failure. AnswerDialogs consumes answers queued by Answer in the order the
' dialogs appear, and TearDown resets forms, queue, dialog texts and server log after every test.
' Peer is a second raw socket client of the same server on port 4010.
Imports System.Reflection
Imports System.Threading

''' <summary>Marks a test: a Public Sub with no parameters in a module of this assembly.</summary>
<AttributeUsage(AttributeTargets.Method)>
Public Class TestAttribute
    Inherits Attribute
End Class

''' <summary>
''' Runs every test on one UI thread, each in a new current folder holding the three shipped INI
''' files, against the chat-server stand-in it starts. Modal dialogs are answered from a queue
''' (Cancel when it is empty), so none is left hanging, and their texts are kept in Dialogs.
''' </summary>
Public Module Harness
    ''' <summary>
    ''' Texts of the modal dialogs seen during the current test, in order of appearance; TearDown
    ''' clears it.
    ''' </summary>
    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>
    ''' Holds DialogResult or String values and is touched only on the UI thread, by tests and the
    ''' timer tick.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of Object)
    ''' <summary>
    ''' Filled from the process output thread, so every access locks it.
    ''' </summary>
    Private ReadOnly ServerLog As New List(Of String)
    Private Server As Process
    Private ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory

    <STAThread>
    Function Main(ByVal args() As String) As Integer
        ' A Forms timer ticks only while this thread pumps messages, as Pump, WaitFor and a
        ' ShowDialog loop do, so even a dialog blocking a test's call gets answered.
        Dim answerer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerDialogs
        answerer.Start()
        ' Blocks for up to 20 seconds until the server accepts connections, so no test starts
        ' before it is reachable.
        StartServer()
        ' A crash must not leave the stand-in holding the port.
        AddHandler AppDomain.CurrentDomain.UnhandledException, Sub() Server.Kill()
        Try
            Return RunTests(args)
        Finally
            Server.Kill()
        End Try
    End Function

    Private Function RunTests(ByVal args() As String) As Integer
        Dim run, failed As Integer
        For Each m As MethodInfo In GetType(Harness).Assembly.GetTypes().SelectMany(Function(t) t.GetMethods()).Where(Function(x) x.IsDefined(GetType(TestAttribute), False))
            ' The optional argument filters by case-sensitive substring of the method name; for
            ' example, "SignIn" also runs a test named "SignInFails".
            If args.Length > 0 AndAlso Not m.Name.Contains(args(0)) Then Continue For
            run += 1
            Try
                ' The current folder moves into the copy, so Ini, SetIni and any relative path the
                ' program opens resolve there.
                ChDir(NewFolder())
                m.Invoke(Nothing, Nothing)
                Console.WriteLine("PASS {0}.{1}", m.DeclaringType.Name, m.Name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL {0}.{1}: {2}", m.DeclaringType.Name, m.Name, ex.InnerException)
            Finally
                TearDown()
            End Try
        Next
        Console.WriteLine("{0} of {1} tests passed", run - failed, run)
        ' Exit code 1 also when the filter matched no test, for example run = 0.
        Return If(failed = 0 AndAlso run > 0, 0, 1)
    End Function

    Private Function NewFolder() As String
        ' The "N" format gives 32 hex digits without hyphens, so every test gets its own folder.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "daldedor-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each name As String In {"BuddySettings.ini", "Buddies.ini", "Blocks.ini"}
            File.Copy(Path.Combine(Base, name), Path.Combine(dir, name))
        Next
        Return dir
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Skips non-modal forms and forms that already have a result, so a dialog still
            ' closing on a later 50 ms tick is not answered or logged twice.
            If Not f.Modal OrElse f.DialogResult <> DialogResult.None Then Continue For
            Dim textField As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Uses a private msgbox_text field when the dialog's type has one; otherwise joins
            ' every label's text with spaces.
            Dim message As String = If(textField IsNot Nothing, CStr(textField.GetValue(f)), String.Join(" ", AllControls(f).OfType(Of Label).Select(Function(l) l.Text)))
            Dialogs.Add(message)
            Dim answer As Object = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Cancel)
            ' A string is typed into the dialog's first TextBox and confirmed with OK; First
            ' throws when the dialog has no TextBox.
            If TypeOf answer Is String Then
                AllControls(f).OfType(Of TextBox).First().Text = CStr(answer)
                answer = DialogResult.OK
            End If
            ' Setting DialogResult on a modal form closes it and makes ShowDialog return that
            ' value.
            f.DialogResult = CType(answer, DialogResult)
        Next
    End Sub

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Depth-first, each control before its own children.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Queues the answers for the next dialogs: a DialogResult, or a String for an InputBox.</summary>
    Public Sub Answer(ByVal ParamArray values() As Object)
        For Each v As Object In values
            Answers.Enqueue(v)
        Next
    End Sub

    Public Function LastDialog() As String
        Return If(Dialogs.Count > 0, Dialogs(Dialogs.Count - 1), "(no dialog)")
    End Function

    Private Sub TearDown()
        ' Reads the default instance's backing field, because reading My.Forms.frmMain would
        ' create a new form when none exists.
        Dim field As FieldInfo = Global.DaldeDor.My.MyProject.Forms.GetType().GetField("m_frmMain", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public)
        Dim main As frmMain = CType(field.GetValue(Global.DaldeDor.My.MyProject.Forms), frmMain)
        If main IsNot Nothing Then
            ' Quietly, so no socket event reaches a disposed form.
            CType(Priv(main, "Sock"), SocketsClient).Disconnect()
            ' Clearing the field makes the next StartMain build a new form.
            field.SetValue(Global.DaldeDor.My.MyProject.Forms, Nothing)
            If Not main.IsDisposed Then main.Dispose()
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Answers.Clear()
        Dialogs.Clear()
        ' Lets pending messages and disconnect traffic settle, so the server lines they cause are
        ' cleared here and not seen by the next test.
        Pump(50)
        SyncLock ServerLog
            ServerLog.Clear()
        End SyncLock
    End Sub

    ''' <summary>Shows frmMain's default instance, the main form the program starts with.</summary>
    Public Function StartMain() As frmMain
        ' Reading this property creates the default instance when the field is empty.
        Dim f As frmMain = Global.DaldeDor.My.MyProject.Forms.frmMain
        f.Show()
        Pump(100)
        Return f
    End Function

    Public Sub Pump(ByVal ms As Integer)
        ' Keeps processing messages for the whole span even when idle, sleeping 5 ms per round.
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Date.Now < until
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String, Optional ByVal seconds As Integer = 8)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        ' The condition is tested before the deadline, so it still passes if it turns true at the
        ' last round; the default wait is 8 seconds.
        While Not condition()
            If Date.Now > until Then Throw New Exception("timed out waiting for " & what & "; last dialog: " & LastDialog())
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    Public Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception("failed: " & what & "; last dialog: " & LastDialog())
    End Sub

    Public Sub Equal(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        ' Object.Equals needs matching types for boxed values, so Integer 1 and Long 1 are
        ' unequal.
        If Not Object.Equals(expected, actual) Then Throw New Exception(String.Format("{0}: expected <{1}>, got <{2}>", what, expected, actual))
    End Sub

    ''' <summary>Raises a control's protected On... event method, as a user's action would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        ' Finds the method by name and the exact runtime type of args, for example
        ' OnClick(EventArgs), then pumps 20 ms so work the handler posts can run.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Pump(20)
    End Sub

    Public Sub Click(ByVal c As Object)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    Public Function Priv(ByVal target As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        ' A property wins over a field of the same name; when neither exists, GetField returns
        ' Nothing and the call fails with NullReferenceException.
        Dim p As PropertyInfo = target.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(target)
        Return target.GetType().GetField(name, flags).GetValue(target)
    End Function

    Public Function Ini(ByVal file As String, ByVal section As String, ByVal key As String) As String
        ' "(none)" tells a missing key apart from an empty value.
        Return New IniFile(Path.Combine(CurDir(), file)).GetString(section, key, "(none)")
    End Function

    Public Sub SetIni(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim ini As New IniFile(Path.Combine(CurDir(), file))
        ' Passing Nothing deletes the key instead of writing it.
        If value Is Nothing Then ini.DeleteKeyandValue(section, key) Else ini.WriteString(section, key, value)
    End Sub

    Public Sub Fill(ByVal f As frmMain, ByVal nick As String, ByVal pass As String, ByVal serial As String)
        f.txtNick.Text = nick
        f.txtPass.Text = pass
        f.txtSerial.Text = serial
    End Sub

    ''' <summary>Fills the login panel and presses the login button.</summary>
    Public Sub SignIn(ByVal f As frmMain, ByVal nick As String, ByVal pass As String, ByVal serial As String)
        Fill(f, nick, pass, serial)
        Click(f.pbLogin)
    End Sub

    Public Sub SignInAlice(ByVal f As frmMain)
        SignIn(f, "alice", "alice123", "1111111111111111111111")
        ' Sign-in counts as done only when the buddy list shows and the server has logged a line
        ' starting "alice> GETBUDDY".
        WaitFor(Function() f.gbBuddyList.Visible AndAlso ServerSaw("alice> GETBUDDY"), "alice's sign-in")
        Pump(300)
    End Sub

    Public Sub StartServer()
        ' Runs from the output folder so the accounts file resolves there; output is redirected,
        ' which needs UseShellExecute off.
        Server = New Process With {.StartInfo = New ProcessStartInfo("mono", "ChatServer.exe accounts.txt 4010 1") With {
            .WorkingDirectory = Base, .UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler Server.OutputDataReceived, Sub(s, e)
                                                  SyncLock ServerLog
                                                      ' e.Data is Nothing when the output stream ends.
                                                      If e.Data IsNot Nothing Then ServerLog.Add(e.Data)
                                                  End SyncLock
                                              End Sub
        Server.Start()
        ' Asynchronous reading may only begin after Start.
        Server.BeginOutputReadLine()
        ' Ready when it takes a connection: waiting for its first line has been seen to time out under Mono.
        WaitFor(Function()
                    Try
                        ' Connects and closes at once; a refused connection throws
                        ' SocketException, which means not ready yet.
                        Using probe As New Net.Sockets.TcpClient("127.0.0.1", 4010)
                        End Using
                        Return True
                    Catch ex As Net.Sockets.SocketException
                        Return False
                    End Try
                End Function, "the chat-server stand-in", 20)
    End Sub

    Public Sub StopServer()
        Server.Kill()
        ' Waits for the exit so the port is free before a test starts the server again.
        Server.WaitForExit()
        SyncLock ServerLog
            ServerLog.Clear()
        End SyncLock
    End Sub

    Public Function ServerSaw(ByVal text As String) As Boolean
        SyncLock ServerLog
            ' Matches on line prefixes only.
            Return ServerLog.Any(Function(l) l.StartsWith(text))
        End SyncLock
    End Function
End Module

''' <summary>A second client of the stand-in, signed in over a plain socket.</summary>
Public Class Peer
    Private ReadOnly Client As Net.Sockets.TcpClient
    Private ReadOnly Reader As StreamReader
    Private ReadOnly Writer As StreamWriter

    Public Shared Function Bob() As Peer
        Return New Peer("bob", "IqrdaGII", "2222222222222222222222")
    End Function

    Public Shared Function Carol() As Peer
        Return New Peer("carol", "acaqaIaG", "3333333333333333333333")
    End Function

    Public Sub New(ByVal nick As String, ByVal apgar As String, ByVal serial As String)
        ' With a 5000 ms receive timeout, ReadLine throws instead of hanging when the server stays
        ' silent.
        Client = New Net.Sockets.TcpClient("127.0.0.1", 4010) With {.ReceiveTimeout = 5000}
        Reader = New StreamReader(Client.GetStream(), Text.Encoding.ASCII)
        ' AutoFlush sends each line at once, ended with CR LF.
        Writer = New StreamWriter(Client.GetStream(), Text.Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
        For Each line As String In {"NICK " & nick, String.Format("apgar {0} 0", apgar), "SERIAL " & serial, "SETOPT 17,33"}
            Send(line)
        Next
        ' The first line that is not a PING must match exactly, otherwise the constructor throws.
        Equal(": 375 u :- Welcome to XCC Online!", ReadLine(), nick & " signing in")
    End Sub

    Public Sub Send(ByVal line As String)
        Writer.WriteLine(line)
    End Sub

    ''' <summary>The next line that is not a PING.</summary>
    Public Function ReadLine() As String
        Do
            Dim line As String = Reader.ReadLine()
            ' PING lines are skipped without reply; Nothing at end of stream is returned to the
            ' caller.
            If line Is Nothing OrElse Not line.StartsWith("PING") Then Return line
        Loop
    End Function

    Public Sub Close()
        ' Says QUIT before closing, so the server sees an orderly leave.
        Send("QUIT")
        Client.Close()
    End Sub
End Class

' Stand-in for the game's chat server, which can't be had here. A console program that listens on
' 127.0.0.1 port 4010 (or the port given) and serves the lines DaldeDor sends: the sign-in lines,
' GETBUDDY, FINDUSEREX, PAGE, PONG and QUIT. Its answers come from its own state and from an
' accounts file, one account a line: nick, the apgar form of the password, serial, and the nick's
' server-side buddy list joined by ` (or - for none). Every line received is logged to the console.
' Usage: ChatServer.exe [accounts file] [port] [seconds between PINGs]
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module ChatServer
    Private Class Account
        Public Nick As String
        Public Apgar As String
        Public Serial As String
        Public Buddies As String
    End Class

    Private ReadOnly Accounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    ' The writers of the signed-in clients, by nick.
    Private ReadOnly Online As New Dictionary(Of String, StreamWriter)(StringComparer.OrdinalIgnoreCase)
    Private PingSeconds As Integer = 60

    Sub Main(ByVal args() As String)
        Dim file As String = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
        Dim port As Integer = If(args.Length > 1, Integer.Parse(args(1)), 4010)
        If args.Length > 2 Then PingSeconds = Integer.Parse(args(2))
        For Each line As String In IO.File.ReadAllLines(file)
            Dim f() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length >= 3 AndAlso Not f(0).StartsWith("#") Then
                Accounts(f(0)) = New Account With {.Nick = f(0), .Apgar = f(1), .Serial = f(2),
                    .Buddies = If(f.Length > 3 AndAlso f(3) <> "-", f(3), "")}
            End If
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        ' So that a restart need not wait for the last run's closed connections.
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:{0} with {1} accounts", port, Accounts.Count)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Send(ByVal writer As StreamWriter, ByVal line As String)
        ' A client that has gone away just misses the line.
        Try
            SyncLock writer
                writer.Write(line & vbCrLf)
                writer.Flush()
            End SyncLock
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
        Dim writer As New StreamWriter(stream, Text.Encoding.ASCII)
        Dim nick As String = "", apgar As String = "", serial As String = ""
        Dim signedIn As Account = Nothing
        Dim pinger As New Timer(Sub() Send(writer, "PING :" & Environment.TickCount), Nothing, PingSeconds * 1000, PingSeconds * 1000)
        Try
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Console.WriteLine("{0}> {1}", If(nick = "", "?", nick), line)
                Dim f() As String = line.Split(" "c)
                Select Case f(0).ToUpperInvariant()
                    Case "NICK"
                        nick = If(f.Length > 1, f(1), "")
                    Case "APGAR"
                        apgar = If(f.Length > 1, f(1), "")
                    Case "SERIAL"
                        serial = If(f.Length > 1, f(1), "")
                    Case "SETOPT"
                        ' The last of the sign-in lines: the account decides.
                        Dim account As Account = Nothing
                        If Not Accounts.TryGetValue(nick, account) Then
                            Send(writer, ": 375 u :- Login to XCC Online failed!")
                            Exit Do
                        ElseIf account.Apgar <> apgar Then
                            Send(writer, ": 372 u :- Error: invalid password")
                            Exit Do
                        ElseIf account.Serial <> serial Then
                            Send(writer, ": 372 u :- Your serial number is invalid. You should reinstall the game (using a valid serial).")
                            Exit Do
                        End If
                        signedIn = account
                        SyncLock Online
                            Online(account.Nick) = writer
                        End SyncLock
                        Send(writer, ": 375 u :- Welcome to XCC Online!")
                    Case "GETBUDDY"
                        If signedIn IsNot Nothing Then Send(writer, ": 333 u " & signedIn.Buddies)
                    Case "FINDUSEREX"
                        If signedIn IsNot Nothing AndAlso f.Length > 1 Then
                            Dim status As String
                            SyncLock Online
                                status = If(Online.ContainsKey(f(1)), "3", "1")
                            End SyncLock
                            Send(writer, String.Format(": 398 u {0} {1}", status, f(1)))
                        End If
                    Case "PAGE"
                        ' PAGE <nick>:<text> goes to that nick when signed in, and nowhere else.
                        Dim rest As String = line.Substring(Math.Min(line.Length, 5))
                        Dim colon As Integer = rest.IndexOf(":"c)
                        If signedIn IsNot Nothing AndAlso colon > 0 Then
                            Dim target As StreamWriter = Nothing
                            SyncLock Online
                                Online.TryGetValue(rest.Substring(0, colon), target)
                            End SyncLock
                            If target IsNot Nothing Then
                                Send(target, String.Format(":{0}!u PAGE {1} :{2}", signedIn.Nick, rest.Substring(0, colon), rest.Substring(colon + 1)))
                            End If
                        End If
                    Case "QUIT"
                        Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        End Try
        pinger.Dispose()
        If signedIn IsNot Nothing Then
            SyncLock Online
                If Online(signedIn.Nick) Is writer Then Online.Remove(signedIn.Nick)
            End SyncLock
        End If
        Console.WriteLine("{0} closed", If(nick = "", "?", nick))
        client.Close()
    End Sub
End Module

Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The TCP client behind frmMain.Sock. Connect returns at once; the connection, the reads and the
''' events all run on a background thread, so the event handlers must Invoke onto the form. Text
''' goes over the wire as ASCII.
''' </summary>
Public Class SocketsClient
    Public Event onConnect()
    Public Event onDisconnect()
    Public Event onDataArrival(ByVal Data() As Byte, ByVal TotalBytes As Integer)
    Public Event onError(ByVal Description As String)

    Private Client As TcpClient
    Private Stream As NetworkStream
    ' Set by Disconnect, so the reader ends quietly when this side closes the connection.
    Private Closing As Boolean

    Public ReadOnly Property Connected() As Boolean
        Get
            Dim c As TcpClient = Client
            Return c IsNot Nothing AndAlso Not Closing AndAlso c.Client IsNot Nothing AndAlso c.Connected
        End Get
    End Property

    Public Sub Connect(ByVal Host As String, ByVal Port As Integer)
        Disconnect()
        Closing = False
        Dim reader As New Thread(Sub() Run(Host, Port)) With {.IsBackground = True, .Name = "SocketsClient"}
        reader.Start()
    End Sub

    Private Sub Run(ByVal Host As String, ByVal Port As Integer)
        Dim c As New TcpClient
        Dim s As NetworkStream
        Try
            Client = c
            c.Connect(Host, Port)
            s = c.GetStream()
            Stream = s
        Catch ex As SocketException
            Client = Nothing
            If Not Closing Then RaiseEvent onError(ex.Message)
            Exit Sub
        End Try
        RaiseEvent onConnect()
        Dim buffer(4095) As Byte
        Try
            Do
                Dim count As Integer = s.Read(buffer, 0, buffer.Length)
                If count <= 0 Then Exit Do
                Dim block(count - 1) As Byte
                Array.Copy(buffer, block, count)
                RaiseEvent onDataArrival(block, count)
            Loop
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is SocketException
            ' A reset by the server counts as its closing the connection.
        End Try
        c.Close()
        If Not Closing Then
            Closing = True
            RaiseEvent onDisconnect()
        End If
    End Sub

    Public Sub Disconnect()
        Closing = True
        If Client IsNot Nothing Then Client.Close()
        Client = Nothing
        Stream = Nothing
    End Sub

    Public Sub SendData(ByVal Data() As Byte)
        Dim s As NetworkStream = Stream
        If s Is Nothing Then Exit Sub
        Try
            s.Write(Data, 0, Data.Length)
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException
            RaiseEvent onError(If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ex.Message))
        End Try
    End Sub

    Public Function StringToBytes(ByVal Text As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(Text)
    End Function

    Public Function BytestoString(ByVal Data() As Byte) As String
        Return System.Text.Encoding.ASCII.GetString(Data)
    End Function
End Class

Imports System.Text
Imports System.Net.Sockets
''' <summary>
''' One shared connection to the console that sends CRLF-terminated ASCII command lines and reads
''' raw replies.
''' </summary>
Public Class TelnetConnection

    Private client As New TcpClient()
    Private ns As NetworkStream

    ' Data Flow Control
    Private echo As Boolean = False
    Public Property EchoToConsole() As Boolean
        Get
            Return echo
        End Get
        Set(ByVal Value As Boolean)
            echo = Value
        End Set
    End Property

    Private Shared cn As TelnetConnection
    Private count As Integer
#Region "GetInstance"

    Public Shared Sub CloseInstance()
        If Not cn Is Nothing Then
            ' Close the socket.
            cn.client.Client.Close()
            cn.client.Close()
            cn = Nothing
        End If
    End Sub

    ' This method is factory for creating TelnetConnection object.
    ' this methid check for null before return instance.
    Public Shared Function GetInstance(ByVal hostName As String) As TelnetConnection
        ' Only the first call creates the instance; later calls return it whatever hostName they
        ' pass, and Open connects to HOSTNAME, not to this argument.
        If cn Is Nothing Then
            cn = New TelnetConnection(hostName)
        End If
        Return cn
    End Function

#End Region


    ' Status Functions:
    Private connecting As Boolean = False
    Private Thread As Threading.Thread
    Public Function IsOpen() As Boolean

        ' TCPstate Connecting is set while Open runs on its own thread, so callers get False
        ' instead of touching a half-built stream.
        If TCPstate = state.Connecting Then
            Return False
        Else
            If client IsNot Nothing Then
                ' Check that the socket is still connected
                If client.Client IsNot Nothing AndAlso Not client.Client.Connected Then
                    ' Connection has been broken, reconnect
                    connecting = True
                    ' A fresh TcpClient is not connected, so the first call after construction or
                    ' Cleanup starts the connection here. TCPstate is set before the thread starts
                    ' so a second call cannot start another.
                    TCPstate = state.Connecting
                    Thread = New Threading.Thread(AddressOf Me.Open)
                    Thread.Start()
                    Return False
                End If
            End If
            Return True
        End If
    End Function

    ' Supervision functions - timer
    Public lastMessage As String = "Preparing"
    Private busy As Boolean = False
    Private RXticks As Integer
    Private supervisionTimer As Threading.Timer = Nothing
    Private Abort As Boolean
    Private Sub CheckConnection(ByVal st As Object)
        If TCPstate = state.Connecting Then Exit Sub
        ' RX timeout 10 seconds
        RXticks = RXticks + 1
        ' RXticks counts supervision ticks since data last arrived and reads reset it, so about 11
        ' seconds without data drops the link and the next IsOpen reconnects.
        If RXticks > 10 Then
            Cleanup(Nothing)
            RXticks = 0
            Exit Sub
        Else
            Exit Sub
        End If
    End Sub
    ' TCPState - test that connection is OK, try to reconnect
    Private Sub New(ByVal hostname As String)

        ' The first check runs after 30 s, then once a second.
        supervisionTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf CheckConnection), TCPstate, 30000, 1000)
    End Sub

    Public Sub WriteString(ByVal s As String)
        ' The busy flag keeps reads, writes and Open apart, and every exit path must clear it or
        ' later calls spin forever.
        While busy
            Threading.Thread.Sleep(1)
        End While
        busy = True
        ' Socket may be busy/obstructed -> wait
        ' Connection might be being restored -> wait/ignore
        If IsOpen() Then
            If EchoToConsole Then
                Console.WriteLine("OUT:" + s)
            End If
            Dim sendBytes As Byte() = Encoding.ASCII.GetBytes(s + vbCrLf)
            If ns Is Nothing Then
                busy = False
                Exit Sub
            End If
            Try
                If ns.CanWrite Then
                    ns.Write(sendBytes, 0, sendBytes.Length)
                    ns.Flush()
                End If
            Catch ex As System.Net.Sockets.SocketException
                busy = False
                ' Cleanup sets TCPstate Offline, so the next call reconnects.
                Cleanup(ex)
            Catch ex2 As Exception
                busy = False
            End Try
            busy = False
        Else
            busy = False
        End If
    End Sub

    Public Function ReadString() As String
        ' this readstring function
        ' - waits for data
        ' - reads it in chunks, sleeping between chunks if more data is available
        While busy
            Threading.Thread.Sleep(1)
        End While
        busy = True
        ' Socket may be busy/obstructed -> wait
        ' Connection might be being restored -> wait/ignore
        If Not IsOpen() Then busy = False : Return Nothing
        Dim bytes As Byte()
        Dim numBytesRead As Integer
        Dim sb As System.Text.StringBuilder
        If ns Is Nothing Then busy = False : Return Nothing
        ' VB array bounds are inclusive, so this buffer holds 4097 bytes.
        bytes = New Byte(4096) {}
        sb = New System.Text.StringBuilder(32768)
        numBytesRead = 0
        Try
            ' wait for data
            While Not ns.DataAvailable AndAlso ns.CanRead AndAlso Not Abort
                ' Waits for data, an unreadable stream, or Abort from Cleanup, so with no reply it
                ' returns only after the supervision timer drops the link.
                Threading.Thread.Sleep(0)
            End While
            If Not ns.CanRead Or Abort Then
                busy = False
                Return Nothing
            End If
            ' Reads until nothing more is waiting, so one call may return several lines or part of
            ' one.
            Do
                ' Read the first batch of the TcpServer response bytes.
                If ns.CanRead Then
                    numBytesRead = ns.Read(bytes, 0, bytes.Length)
                    sb.Append(Encoding.ASCII.GetString(bytes, 0, numBytesRead))
                    RXticks = 0
                End If
            Loop While ns.DataAvailable
        Catch ex As System.Net.Sockets.SocketException
            busy = False

            Cleanup(ex)
        Catch ex2 As Exception
            busy = False
        End Try
        If EchoToConsole AndAlso numBytesRead > 0 Then
            Console.WriteLine("IN:" + sb.ToString)
        ElseIf EchoToConsole Then
            Console.WriteLine("IN: No Data:")
        End If
        busy = False
        ' After a socket error, this returns whatever was read before it, possibly an empty
        ' string.
        Return sb.ToString
    End Function

    ' OPEN Handler
    Private Sub Open()
        Try
            RXticks = 0
            lastMessage = "Connecting"
            ' Holds off WriteString and ReadString during the handshake.
            busy = True
            client.Connect(HOSTNAME, 11123)
            lastMessage = "Connected"
            ns = client.GetStream()
            If ns Is Nothing Then
                Cleanup(New Exception)
                Exit Sub
            End If
            If ns.CanTimeout Then
                ns.ReadTimeout = 1000
            End If
            lastMessage = "Preparing"
            ' Setup connection (suppress verbose)
            Dim str As String = "noprompt" & vbCrLf & "noecho"
            Dim cbytes As Byte() = Encoding.ASCII.GetBytes(str + vbCrLf)
            If ns.CanWrite Then
                ns.Write(cbytes, 0, cbytes.Length)
                ns.Flush()
            End If
            lastMessage = "Waiting for reply"
            Threading.Thread.Sleep(50)
            ' Discards the reply to the setup commands so the first ReadString does not see it.
            FlushInput()

            ' Abort stays set after Cleanup until a connect succeeds.
            Abort = False
            lastMessage = "Online"
            TCPstate = state.Online
            busy = False
            connecting = False
        Catch ex As System.Net.Sockets.SocketException
            Cleanup(ex)
        Catch ex2 As Exception
            ' E.g. CloseInstance disposed the socket while it connected: Cleanup ends TCPstate
            ' Connecting, which would otherwise keep every later IsOpen False.
            Cleanup(ex2)
        End Try
    End Sub

    Private Sub FlushInput()
        Dim inputStr As String
        ' Waits at most about 700 ms: 200 ms, then up to 251 polls of 2 ms.
        Threading.Thread.Sleep(200)
        Dim bytes As Byte()
        Dim numBytesRead As Integer
        Dim timeout As Integer = 0
        Try
            While Not ns.DataAvailable AndAlso timeout <= 250
                Threading.Thread.Sleep(2)
                timeout += 1
                RXticks = 0
            End While
        Catch ex As System.Net.Sockets.SocketException
            Cleanup(ex)
        Catch ex2 As Exception
        End Try
        If timeout >= 250 Then
            Exit Sub
        End If
        bytes = New Byte(1024) {}
        inputStr = ""
        numBytesRead = 0
        Try
            Do
                ' Read the first batch of the TcpServer response bytes.
                If ns.CanRead Then
                    numBytesRead = ns.Read(bytes, 0, bytes.Length)
                    inputStr &= Encoding.ASCII.GetString(bytes, 0, numBytesRead)
                    RXticks = 0
                End If
            Loop While ns.DataAvailable

        Catch ex As System.Net.Sockets.SocketException
            Cleanup(ex)
        Catch ex2 As Exception

        End Try
        If EchoToConsole AndAlso numBytesRead > 0 Then
            Console.WriteLine("IN:" + inputStr)
        ElseIf EchoToConsole Then
            Console.WriteLine("IN: No Data:")
        End If
    End Sub

    Private Sub Cleanup(ByVal E As Exception)
        lastMessage = "Disconnecting."
        Abort = True
        If client IsNot Nothing Then
            If client.Client IsNot Nothing Then
                client.Client.Close()
            End If
            client.Close()
        End If
        If E IsNot Nothing Then
            lastMessage = E.Message
        End If
        ' A closed TcpClient cannot connect again, so a new one is made for the next Open.
        client = New TcpClient()
        TCPstate = state.Offline
        busy = False
    End Sub
End Class

Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class MyFTP
    Inherits System.Net.Sockets.Socket

    ''' <summary>
    ''' Used only by Upload, as the directory segment of the request URL.
    ''' </summary>
    Private userId As String = ""
    ''' <summary>
    ''' Remote name for SIZE, STOR and RNFR.
    ''' </summary>
    Private fileName As String = ""
    ''' <summary>
    ''' Name the uploaded file is renamed to by reName once STOR has completed.
    ''' </summary>
    Private okFileName As String = ""
    ''' <summary>
    ''' svr and pot are the host and port that UseMySocketUpload connects the control connection to.
    ''' </summary>
    Private svr As String = My.Settings.FtpServer
    Private pot As Integer = My.Settings.FtpPort
    Private uid As String = "ftpuser"
    Private pwd As String = "YOUR_FTP_PASSWORD"
    Private ftpUrl As String = svr
    ''' <summary>
    ''' Built from uid and pwd, and passed to FtpWebRequest only in Upload. The socket paths send
    ''' uid and pwd as USER and PASS commands instead.
    ''' </summary>
    Private userInfo As New System.Net.NetworkCredential(uid, pwd)
    Private nowFileSize As Integer = 0
    ''' <summary>
    ''' Raised after each chunk with the bytes moved so far and the expected total, so a listener
    ''' can draw progress.
    ''' </summary>
    Public Event nowStep(ByVal nowValue As Long, ByVal maxValue As Long)
    Public Event OpenFileBegin()
    Public Event OpenFileEnd()
    Public Event CheckSetting()
    ''' <summary>
    ''' The instance itself is the IPv4 TCP control connection. It stays unconnected until
    ''' getConnect or FTPDownload calls Connect.
    ''' </summary>
    Public Sub New(_userId As String, _fileName As String, _okFileName As String)
        MyBase.New(Sockets.AddressFamily.InterNetwork, Sockets.SocketType.Stream, Sockets.ProtocolType.Tcp)
        userId = _userId
        fileName = _fileName
        okFileName = _okFileName
    End Sub

    ''' <summary>
    ''' Sends a command and keeps only the three-character reply code from MyMsg.
    ''' </summary>
    Public Function GetCode(cmd As String) As String
        Dim _myMsg As MyMsg = SendCmd(cmd)
        Return _myMsg.code
    End Function
    ''' <summary>
    ''' Each command is followed by a blocking read of its reply. Sending a second command without
    ''' reading the first reply would leave every later reply one step behind.
    ''' </summary>
    Public Function SendCmd(cmd As String) As MyMsg
        Send(Text.Encoding.UTF8.GetBytes(cmd & vbNewLine))
        Return GetMessage()
    End Function

    ''' <summary>
    ''' Reads 256-byte chunks and stops after the first short read. For example, a 300-byte reply
    ''' arrives as 256 then 44 bytes, and the loop ends after the 44.
    ''' </summary>
    Public Function GetMessage() As MyMsg
        Const bufferSize As Integer = 256
        Dim bytes As Byte() = New Byte(bufferSize - 1) {}

        Dim c As Integer = 0
        Dim re As String = ""
        Do
            ' Receive blocks until data arrives and returns 0 once the server closes the
            ' connection, which also ends the loop.
            c = Receive(bytes, bytes.Length, SocketFlags.None)
            re &= Text.Encoding.UTF8.GetString(bytes, 0, c)
            ' A reply whose length is a multiple of the buffer ends with its line break, not with a
            ' short read.
        Loop While c >= bufferSize AndAlso Not re.EndsWith(vbLf)

        Return New MyMsg(re)
    End Function

    ''' <summary>
    ''' The server sends its greeting as soon as the connection opens. Reading it here keeps the
    ''' next SendCmd aligned with its own reply.
    ''' </summary>
    Public Function getConnect(url As String, port As Integer) As MyMsg
        Connect(url, port)
        Return GetMessage()
    End Function

    ''' <summary>
    ''' Runs the whole socket upload in order: greeting 220, USER 331, PASS 230, binary mode, SIZE,
    ''' data transfer in UploadA, then rename in reName. Any unexpected code returns False and
    ''' leaves the control connection open.
    ''' </summary>
    Public Function UseMySocketUpload(fileFullPath As String) As Boolean
        RaiseEvent CheckSetting()

        Dim msg As String = getConnect(svr, pot).code

        If msg <> "220" Then
            Return False
        End If

        msg = SendCmd(String.Format("USER {0}", uid)).code
        If msg <> "331" Then
            Return False
        End If

        msg = SendCmd(String.Format("PASS {0}", pwd)).code
        If msg <> "230" Then
            Return False
        End If

        SendCmd("TYPE I")

        Dim _myMsg As MyMsg = SendCmd(String.Format("SIZE {0}", fileName))

        Dim ftpSize As Long = 0
        Select Case _myMsg.code
            Case "250"
                ' CLng throws if desc is not numeric. This line runs only for a 250 reply.
                ftpSize = CLng(_myMsg.desc)
        End Select
        If Not UploadA(fileFullPath) Then
            Return False
        End If

        If Not reName() Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Requests passive mode, opens a second socket for data, issues STOR, streams the file, and
    ''' then reads the completion reply on the control connection.
    ''' </summary>
    Public Function UploadA(fileFullPath As String) As Boolean
        Dim _myMsg As MyMsg = SendCmd("PASV")

        Select Case _myMsg.code
            Case "227"
                Dim msg As String = _myMsg.desc
                Dim ipStartIndex As Integer
                Dim ipEndIndex As Integer
                Dim _port As Integer
                ' For a reply such as "227 Entering Passive Mode (10,0,0,5,19,137)", the text
                ' between the parentheses splits into six parts. The port is 19*256+137 = 5001.
                ipStartIndex = msg.IndexOf("(")
                If ipStartIndex < 0 Then
                    Return False
                End If
                ipEndIndex = msg.IndexOf(")", ipStartIndex)
                If ipEndIndex < 0 Then
                    Return False
                End If

                Dim ipPort As String = msg.Substring(ipStartIndex + 1, ipEndIndex - ipStartIndex - 1)
                Dim ips() As String = ipPort.Split(",")
                ' The first four numbers are ignored. The data connection goes to the same address
                ' as the control connection.
                Dim _host As IPAddress = CType(RemoteEndPoint, IPEndPoint).Address
                _port = CInt(ips(4)) * 256 + CInt(ips(5))

                Dim _socket As New Socket(Sockets.AddressFamily.InterNetwork, Sockets.SocketType.Stream, Sockets.ProtocolType.Tcp)
                ' The data socket is connected before STOR is sent. A 125 or 150 reply means the
                ' server is ready to take the bytes.
                _socket.Connect(_host, _port)

                Dim code As String = SendCmd(String.Format("STOR {0}", fileName)).code

                Select Case code
                    Case "125"

                    Case "150"
                    Case Else
                        _socket.Close()
                        Return False
                End Select
                ' FileMode.Open throws if the local file is missing.
                Using fileinfo As Stream = File.Open(fileFullPath, FileMode.Open)

                    Dim fileSize As Long = fileinfo.Length
                    Dim bufferSize As Integer = 2048
                    Dim bytes As Byte() = New Byte(bufferSize - 1) {}
                    Dim c As Integer = 0
                    Dim tempSize As Long = 0
                    Do

                        Array.Clear(bytes, 0, bufferSize)
                        c = fileinfo.Read(bytes, 0, bufferSize)
                        ' The final pass reads 0 bytes and sends nothing, but it still raises
                        ' nowStep once more with the unchanged total.
                        _socket.Send(bytes, c, SocketFlags.None)

                        tempSize += c
                        RaiseEvent nowStep(tempSize, fileSize)

                    Loop While c <> 0
                    fileinfo.Close()
                End Using
                ' Closing the data socket tells the server the file is complete. Only after that
                ' does the server send its 226 or 250 reply, so GetMessage must come after this
                ' close.
                If _socket.Connected Then
                    _socket.Close()
                End If

                _myMsg = GetMessage()
                Select Case _myMsg.code
                    Case "226", "250"
                        Return True
                End Select
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Uses its own fixed server, account, remote name and local path rather than the fields. It
    ''' follows the same login and passive-mode steps as the upload, but reads instead of writes,
    ''' and also accepts 220 after PASS.
    ''' </summary>
    Public Function FTPDownload() As Boolean
        Dim serverIP As String = "ftp.speed.hinet.net"
        Dim port As Integer = 21
        Dim ftpUser As String = "ftp"
        Dim ftpPassword As String = "ftp"
        Dim fName As String = "test_040m.zip"
        Dim targetSaveFullPath As String = "D:\test_040m.zip"
        Connect(serverIP, port)
        Dim _return As MyMsg = GetMessage()
        Select Case _return.code
            Case "220"
            Case Else
                Return False
        End Select
        Dim _code As String = GetCode(String.Format("USER {0}", ftpUser))
        Select Case _code
            Case "331"
            Case Else
                Return False
        End Select
        _code = GetCode(String.Format("PASS {0}", ftpPassword))
        Select Case _code
            Case "220", "230"
            Case Else
                Return False
        End Select
        SendCmd("TYPE I")
        Dim fSize As Long = 0
        Dim _myMsg As MyMsg = SendCmd(String.Format("SIZE {0}", fName))
        Select Case _myMsg.code
            Case "213"
                ' A SIZE reply such as "213 4096" plus line break gives desc " 4096" plus line
                ' break. Long.Parse accepts the surrounding whitespace and yields 4096, which
                ' becomes the progress total.
                fSize = Long.Parse(_myMsg.desc)
            Case Else
                Return False

        End Select
        _myMsg = SendCmd("PASV")
        Select Case _myMsg.code
            Case "227"
                Dim msg As String = _myMsg.desc
                Dim ipStartIndex As Integer
                Dim ipEndIndex As Integer
                Dim _port As Integer
                ipStartIndex = msg.IndexOf("(")
                If ipStartIndex < 0 Then
                    Return False
                End If
                ipEndIndex = msg.IndexOf(")", ipStartIndex)
                If ipEndIndex < 0 Then
                    Return False
                End If

                Dim ipPort As String = msg.Substring(ipStartIndex + 1, ipEndIndex - ipStartIndex - 1)
                Dim ips() As String = ipPort.Split(",")
                Dim _host As IPAddress = CType(RemoteEndPoint, IPEndPoint).Address
                _port = CInt(ips(4)) * 256 + CInt(ips(5))
                Dim _socket As New Socket(Sockets.AddressFamily.InterNetwork,
                                          Sockets.SocketType.Stream, Sockets.ProtocolType.Tcp)
                _socket.Connect(_host, _port)
                _code = GetCode(String.Format("RETR {0}", fName))
                Select Case _code
                    Case "125"
                    Case "150"
                    Case Else
                        _socket.Close()
                        Return False
                End Select
                ' FileMode.Create replaces any existing file at the target path.
                Dim _fileStream As Stream = File.Open(targetSaveFullPath, FileMode.Create)

                Dim _fileSize As Long = fSize
                Dim bufferSize As Integer = 2048
                Dim bytes As Byte() = New Byte(bufferSize - 1) {}
                Dim c As Integer = 0
                Dim tempSize As Long = 0
                Do

                    Array.Clear(bytes, 0, bufferSize)
                    ' The server closes the data connection when the file has been sent, so
                    ' Receive returns 0 and the loop ends.
                    c = _socket.Receive(bytes, bufferSize, SocketFlags.None)
                    _fileStream.Write(bytes, 0, c)
                    tempSize += c
                    RaiseEvent nowStep(tempSize, _fileSize)
                Loop While c > 0
                _fileStream.Close()
                If _socket.Connected Then
                    _socket.Close()
                End If

                _myMsg = GetMessage()
                Select Case _myMsg.code
                    Case "226"
                    Case "250"
                    Case Else
                        Return False
                End Select
            Case Else
                Return False
        End Select
        ' QUIT and the close of the control socket are reached only when every step succeeded.
        SendCmd("QUIT")
        If Connected Then
            Close()
        End If


        Return True
    End Function
    ''' <summary>
    ''' Uploads through FtpWebRequest instead of the raw socket, so the control connection held by
    ''' this instance is not used. OpenFileBegin and OpenFileEnd bracket the File.Open call, and the
    ''' method returns True unless an exception is thrown.
    ''' </summary>
    Public Function Upload(fileFullPath As String) As Boolean
        RaiseEvent OpenFileBegin()

        Using fileinfo As FileStream = File.Open(fileFullPath, FileMode.Open)

            RaiseEvent OpenFileEnd()
            Dim fileSize As Long = fileinfo.Length
            Dim bufferSize As Integer = 2048
            Dim bytes As Byte() = New Byte(bufferSize - 1) {}
            Dim c As Long = 0
            Dim tempSize As Long = 0


            Dim ftpRequest As FtpWebRequest = WebRequest.Create(String.Format("ftp://{0}/{1}/{2}", ftpUrl, userId, fileName))
            ftpRequest.Method = Net.WebRequestMethods.Ftp.UploadFile
            ftpRequest.Credentials = userInfo
            Using ftpStream As Stream = ftpRequest.GetRequestStream()

                Do
                    c = fileinfo.Read(bytes, 0, bytes.Length)
                    ftpStream.Write(bytes, 0, CInt(c))
                    tempSize += c
                    RaiseEvent nowStep(tempSize, fileSize)
                Loop While c >= bufferSize
                ftpStream.Close()
            End Using
            fileinfo.Close()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Renames fileName to okFileName over the current control connection, so it needs a logged-in
    ''' session. It expects 350 after RNFR and 250 after RNTO.
    ''' </summary>
    Public Function reName() As Boolean
        Dim code As String = SendCmd(String.Format("RNFR {0}", fileName)).code
        Select Case code
            Case "350"
            Case Else
                Return False
        End Select
        code = SendCmd(String.Format("RNTO {0}", okFileName)).code
        Select Case code
            Case "250"
            Case Else
                Return False
        End Select
        Return True
    End Function

End Class

''' <summary>
''' Splits one raw server reply into its three-character code and the remaining text.
''' </summary>
Public Class MyMsg
    Private _code As String = ""
    Private _desc As String = ""
    Public ReadOnly Property code As String
        Get
            Return _code
        End Get
    End Property
    Public ReadOnly Property desc As String
        Get
            Return _desc
        End Get
    End Property
    ''' <summary>
    ''' For "230 Login ok" plus line break, code is "230" and desc is " Login ok" plus line break,
    ''' because Mid starts at the fourth character, the space.
    ''' </summary>
    Public Sub New(result As String)
        Dim spaceIndex = result.IndexOf(" ")
        ' Left and Mid give what there is of a reply cut short by a closed connection.
        _code = Left(result, 3)
        _desc = Mid(result, 4)
    End Sub
End Class

Public Class MyIPTC
    Public Sub New()
    End Sub

End Class

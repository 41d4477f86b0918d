' Stand-in for SQL Server (not the real server), for running RaldaVan here: it listens on
' 127.0.0.1 (TCP port from the first argument, default 1433), answers the SQL Browser's request for
' the instance SQLEXPRESS on UDP 127.0.0.1:1434 with that port, and gives each client connection a
' Session that hands its SQL on to PostgreSQL.
' Settings: argument 1 = TCP port; environment RALDAVAN_PG = the psqlODBC connection string
' without database, user and password (default: the local PostgreSQL on 127.0.0.1:5432).
Module Program

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, Integer.Parse(args(0)), 1433)
        Dim pg As String = Environment.GetEnvironmentVariable("RALDAVAN_PG")
        If String.IsNullOrEmpty(pg) Then pg = "Driver={PostgreSQL Unicode};Servername=127.0.0.1;Port=5432;BoolsAsChar=0"

        Dim browser As New Thread(Sub() AnswerBrowser(port))
        browser.IsBackground = True
        browser.Start()

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New Session(client, pg).Run())
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' SQL Browser: a request 0x04 + instance name gets 0x05, its length and the instance's text,
    ''' which names the TCP port.
    ''' </summary>
    Private Sub AnswerBrowser(port As Integer)
        Dim udp As UdpClient
        Try
            udp = New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
        Catch ex As SocketException
            Console.WriteLine("SQL Browser port 1434 not available: " & ex.Message)
            Return
        End Try
        Do
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            Dim req As Byte() = udp.Receive(from)
            If req.Length < 2 OrElse req(0) <> 4 Then Continue Do
            Dim instance As String = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd(Chr(0))
            If Not instance.Equals("SQLEXPRESS", StringComparison.OrdinalIgnoreCase) Then Continue Do
            Dim text As Byte() = Encoding.ASCII.GetBytes("ServerName;" & Environment.MachineName & ";InstanceName;SQLEXPRESS;IsClustered;No;Version;15.0.2000.5;tcp;" & port & ";;")
            Dim answer(text.Length + 2) As Byte
            answer(0) = 5
            BitConverter.GetBytes(CUShort(text.Length)).CopyTo(answer, 1)
            text.CopyTo(answer, 3)
            udp.Send(answer, answer.Length, from)
        Loop
    End Sub

End Module

' Stands in for SQL Server: not SQL Server, but a small TDS server on loopback that is enough for
' the SqlClient of AttachMultiData. It knows the SQL logins given on its command line, and runs the
' one procedure sp_attach_db for real: a database is recorded with its files for the life of the
' process. Usage: SqlServer.exe [--port N] user:password [user:password ...] (port 1433 by default).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Server
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Logins As New Dictionary(Of String, String)
    Public ReadOnly Databases As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Port 0 takes a free port; Port then tells which.</summary>
    Public Sub New(ByVal Port As Integer, ByVal ParamArray UserPasswords() As String)
        For Each Pair As String In UserPasswords
            Dim Colon As Integer = Pair.IndexOf(":"c)
            Logins(Pair.Substring(0, Colon)) = Pair.Substring(Colon + 1)
        Next
        ' This server listens on loopback only, unlike SQL Server, which can also take connections
        ' from other hosts.
        Listener = New TcpListener(IPAddress.Loopback, Port)
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Shared Sub Main(ByVal Args() As String)
        Dim Port As Integer = 1433
        Dim UserPasswords As New List(Of String)
        For i As Integer = 0 To Args.Length - 1
            If Args(i) = "--port" Then
                i += 1
                Port = CInt(Args(i))
            Else
                UserPasswords.Add(Args(i))
            End If
        Next
        Dim Instance As New Server(Port, UserPasswords.ToArray())
        Instance.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & Instance.Port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim Accepting As New Thread(Sub()
                                        Try
                                            Do
                                                Dim Client As TcpClient = Listener.AcceptTcpClient()
                                                Dim Serving As New Thread(Sub() Serve(Client)) With {.IsBackground = True}
                                                Serving.Start()
                                            Loop
                                        Catch ex As SocketException
                                        End Try
                                    End Sub) With {.IsBackground = True}
        Accepting.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub Serve(ByVal Client As TcpClient)
        Try
            Using Client
                Dim Net As NetworkStream = Client.GetStream()
                Dim Kind As Byte
                Dim Data() As Byte = ReadMessage(Net, Kind)
                Do While Data IsNot Nothing
                    ' Only PRELOGIN, LOGIN7 and RPC messages are answered. Any other kind, such as
                    ' a SQL batch, gets no reply here, whereas SQL Server answers every request,
                    ' so a client that sends one waits.
                    Select Case Kind
                        Case &H12 ' PRELOGIN: no encryption, so LOGIN7 comes in clear
                            Send(Net, {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 11, 0, 0, 0, 0, 0, 2})
                        Case &H10 ' LOGIN7
                            If Not Login(Net, Data) Then Exit Do
                        Case &H3 ' RPC
                            Send(Net, Rpc(Data))
                    End Select
                    Data = ReadMessage(Net, Kind)
                Loop
            End Using
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The payload of one message (packets up to the one whose status has bit 1); Nothing once the client has gone.</summary>
    Private Shared Function ReadMessage(ByVal Net As Stream, ByRef Kind As Byte) As Byte()
        Dim Message As New MemoryStream
        Do
            Dim Header() As Byte = ReadExactly(Net, 8)
            If Header Is Nothing Then Return Nothing
            Kind = Header(0)
            Dim Body() As Byte = ReadExactly(Net, (CInt(Header(2)) << 8 Or Header(3)) - 8)
            If Body Is Nothing Then Return Nothing
            Message.Write(Body, 0, Body.Length)
            If (Header(1) And 1) = 1 Then Return Message.ToArray()
        Loop
    End Function

    Private Shared Function ReadExactly(ByVal Net As Stream, ByVal Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte
        Dim Done As Integer = 0
        Do While Done < Count
            Dim Got As Integer = Net.Read(Buffer, Done, Count - Done)
            If Got = 0 Then Return Nothing
            Done += Got
        Loop
        Return Buffer
    End Function

    ''' <summary>Sends a reply (type 4) in packets of at most 4096 bytes.</summary>
    Private Shared Sub Send(ByVal Net As Stream, ByVal Payload() As Byte)
        Dim Offset As Integer = 0
        Dim Number As Byte = 1
        Do
            Dim Size As Integer = Math.Min(4088, Payload.Length - Offset)
            Dim Last As Boolean = Offset + Size = Payload.Length
            Dim Length As Integer = Size + 8
            Net.Write({4, CByte(If(Last, 1, 0)), CByte(Length >> 8), CByte(Length And &HFF), 0, 0, Number, 0}, 0, 8)
            Net.Write(Payload, Offset, Size)
            Offset += Size
            Number = CByte((Number + 1) Mod 256)
            If Last Then Exit Do
        Loop
    End Sub

    Private Shared Function BVarChar(ByVal Text As String) As Byte()
        Return New Byte() {CByte(Text.Length)}.Concat(Encoding.Unicode.GetBytes(Text)).ToArray()
    End Function

    Private Shared Function Token(ByVal Kind As Byte, ByVal ParamArray Parts()() As Byte) As Byte()
        Dim Body() As Byte = Parts.SelectMany(Function(P) P).ToArray()
        Return New Byte() {Kind}.Concat(BitConverter.GetBytes(CUShort(Body.Length))).Concat(Body).ToArray()
    End Function

    Private Shared Function Done(ByVal Kind As Byte, ByVal Status As UShort) As Byte()
        Return New Byte() {Kind}.Concat(BitConverter.GetBytes(Status)).Concat(New Byte(9) {}).ToArray()
    End Function

    ''' <summary>An ERROR token then a DONE that says so: the client raises SqlException with Message.</summary>
    Private Shared Function Failure(ByVal Number As Integer, ByVal Severity As Byte, ByVal Message As String, ByVal DoneKind As Byte) As Byte()
        Return Token(&HAA, BitConverter.GetBytes(Number), {1, Severity}, BitConverter.GetBytes(CUShort(Message.Length)), Encoding.Unicode.GetBytes(Message),
                     BVarChar("SqlServer"), BVarChar(""), BitConverter.GetBytes(1)).Concat(Done(DoneKind, 2)).ToArray()
    End Function

    ''' <summary>LOGIN7: user name and password from their offset/length pairs; the password's bytes are XORed with 0xA5 and nibble-swapped.</summary>
    Private Function Login(ByVal Net As Stream, ByVal Data() As Byte) As Boolean
        Dim Field = Function(At As Integer) Data.Skip(BitConverter.ToUInt16(Data, At)).Take(2 * BitConverter.ToUInt16(Data, At + 2)).ToArray()
        Dim User As String = Encoding.Unicode.GetString(Field(40))
        Dim Password As String = Encoding.Unicode.GetString(Field(44).Select(Function(B) CByte(((B Xor &HA5) << 4 And &HF0) Or (B Xor &HA5) >> 4)).ToArray())
        ' Only the logins given on the command line are known. Unlike SQL Server, there is no
        ' Windows authentication.
        If Not Logins.ContainsKey(User) OrElse Logins(User) <> Password Then
            Send(Net, Failure(18456, 14, "Login failed for user '" & User & "'.", &HFD))
            Return False
        End If
        Send(Net, Token(&HE3, {1}, BVarChar("master"), BVarChar("master")).
             Concat(Token(&HE3, {7, 5, 9, 4, &HD0, 0, &H34, 0})).
             Concat(Token(&HE3, {4}, BVarChar("4096"), BVarChar("4096"))).
             Concat(Token(&HAD, {1, &H74, 0, 0, 4}, BVarChar("SqlServer"), {11, 0, 0, 0})).
             Concat(Done(&HFD, 0)).ToArray())
        Return True
    End Function

    ''' <summary>RPC: ALL_HEADERS, the procedure's name, option flags, then each parameter (varchar or nvarchar).</summary>
    Private Function Rpc(ByVal Data() As Byte) As Byte()
        Dim Reader As New BinaryReader(New MemoryStream(Data))
        Reader.ReadBytes(Reader.ReadInt32() - 4)
        Dim Procedure As String = Encoding.Unicode.GetString(Reader.ReadBytes(2 * Reader.ReadUInt16()))
        Reader.ReadUInt16()
        Dim Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Do While Reader.BaseStream.Position < Data.Length
            Dim Name As String = Encoding.Unicode.GetString(Reader.ReadBytes(2 * Reader.ReadByte()))
            Reader.ReadByte()
            Dim Kind As Byte = Reader.ReadByte()
            ' Parameters are read as varchar or nvarchar only, skipping their 2-byte maximum
            ' length and 5-byte collation; SQL Server accepts parameters of any type.
            Reader.ReadBytes(7)
            Dim Size As UShort = Reader.ReadUInt16()
            If Size <> &HFFFF Then
                Values(Name) = If(Kind = &HE7, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(Reader.ReadBytes(Size))
            End If
        Loop
        ' Any procedure other than sp_attach_db fails with error 2812, where SQL Server would run
        ' it.
        If Not Procedure.Equals("sp_attach_db", StringComparison.OrdinalIgnoreCase) Then
            Return Failure(2812, 16, "Could not find stored procedure '" & Procedure & "'.", &HFE)
        End If
        Dim DbName As String = Values("@dbname")
        Dim Files() As String = Values.Where(Function(V) V.Key.StartsWith("@filename", StringComparison.OrdinalIgnoreCase)).Select(Function(V) V.Value).ToArray()
        SyncLock Databases
            If Databases.ContainsKey(DbName) Then
                Return Failure(1801, 16, "Database '" & DbName & "' already exists. Choose a different database name.", &HFE)
            End If
            For Each Name As String In Files
                ' Attaching only checks that each file exists. Unlike SQL Server, this server
                ' neither opens nor validates the database files.
                If Not File.Exists(Name.Replace("\"c, Path.DirectorySeparatorChar)) Then
                    Return Failure(5120, 16, "Unable to open the physical file """ & Name & """. Operating system error 2: ""2(The system cannot find the file specified.)"".", &HFE)
                End If
            Next
            Databases(DbName) = Files
        End SyncLock
        Console.WriteLine("Attached " & DbName & ": " & String.Join(", ", Files))
        Return New Byte() {&H79, 0, 0, 0, 0}.Concat(Done(&HFE, 0)).ToArray()
    End Function
End Class

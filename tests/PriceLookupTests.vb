' The price lookup, through Serve as Main hands it the connection, on a stand-in SQLite database.
' Run in a fresh network namespace: the listener's address must be loopback there.
Public Class PriceLookupTests
    ''' <summary>
    ''' Initialised once for the class, so every test connects to the same server and the same
    ''' database.
    ''' </summary>
    Private Shared ReadOnly server As IPEndPoint = StartServer()

    Private Shared Function StartServer() As IPEndPoint
        ' A new file name on each run means the table is created in an empty database; the Data
        ' Source part of the connection string names this SQLite file.
        Dim database As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString & ".db")
        Dim connection As String = "Provider=VFPOLEDB.1;Data Source=" & database & ";"
        Dim setup As New OleDbConnection(connection)
        setup.Open()
        ' The first barcode is stored with trailing spaces, and the known-code test expects "Cod:
        ' ABC123" without them.
        Dim create As New OleDbCommand("create table m_stoc (barcode text, descriere text, pret_v real, tva real);" &
            "insert into m_stoc values ('ABC123    ', 'Apa minerala plata Borsec 2L', 10, 19);" &
            "insert into m_stoc values ('R1', 'Paine', 1.99, 19)", setup)
        ' OleDbCommand offers only ExecuteReader, so the script runs through it and the reader is
        ' closed at once.
        create.ExecuteReader().Close()
        setup.Close()
        Dim conn As New OleDbConnection(connection)
        ' A background thread does not keep the test process alive once the tests end.
        Dim listener As New Thread(Sub() Global.Pretserver.Pretserver.Serve(conn))
        listener.IsBackground = True
        listener.Start()
        ' The first address resolved for the host name must be loopback, which holds in a fresh
        ' network namespace.
        Dim address As IPAddress = Dns.GetHostEntry(Dns.GetHostName).AddressList(0)
        Assert.True(IPAddress.IsLoopback(address), "run the tests in a fresh network namespace")
        Return New IPEndPoint(address, My.Settings.port)
    End Function

    Private Shared Function Connect() As TcpClient
        ' The server thread may not be listening yet, so each refused connect is retried up to 50
        ' times, 100 ms apart, about five seconds in all.
        For attempt As Integer = 1 To 50
            Try
                Dim client As New TcpClient
                ' After five seconds a read fails instead of hanging when the reply is shorter
                ' than expected.
                client.ReceiveTimeout = 5000
                client.Connect(server)
                Return client
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("the server does not listen")
    End Function

    ' Sends a code and reads the reply up to its given number of CR-ended lines.
    Private Shared Function Ask(ByVal client As TcpClient, ByVal code As String, ByVal lines As Integer) As String
        Dim stream As NetworkStream = client.GetStream()
        Dim request As Byte() = Encoding.ASCII.GetBytes(code)
        stream.Write(request, 0, request.Length)
        Dim reply As String = ""
        ' Splitting on CR gives lines+1 parts once that many CRs have arrived. With lines = 1,
        ' "abc" gives 1 part and reading goes on, while "abc" & CR gives 2 parts and the loop
        ' stops.
        Do While reply.Split(ChrW(13)).Length <= lines
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Exit Do
            reply &= ChrW(b)
        Loop
        Return reply
    End Function

    <Fact>
    Public Sub KnownCodeGetsTheItemAndUnknownCodeTheError()
        Using client As TcpClient = Connect()
            ' Net price 10 with tva 19 gives 10 * 1.19 = 11.9 gross.
            Assert.Equal(Chr(27) & "B0" & Chr(27) & "%" &
                         " Apa minerala plata  " & vbCr &
                         "     Borsec 2L       " & vbCr &
                         "Pret net:  10" & vbCr &
                         "Pret brut:  11.9" & vbCr &
                         "Cod: ABC123" & vbCr, Ask(client, "abc123f" & vbCr, 5))
            Assert.Equal(Chr(27) & "%" & Chr(27) & "B1" & Chr(27) & ".4" & "Cod inexistent! " & Chr(3) & vbCr,
                         Ask(client, "XYZ" & vbCr, 1))
        End Using
    End Sub

    <Fact>
    Public Sub GrossPriceIsRoundedToTwoDecimals()
        Using client As TcpClient = Connect()
            ' 1.99 * 1.19 = 2.3681, which the test expects shown as 2.37. The code is sent without
            ' a CR.
            Assert.Contains("Pret brut:  2.37" & vbCr, Ask(client, "R1", 5))
        End Using
    End Sub

    <Fact>
    Public Sub SecondCheckerTakesThePlaceOfTheFirst()
        Using first As TcpClient = Connect(), second As TcpClient = Connect()
            Assert.EndsWith("Cod: R1" & vbCr, Ask(second, "R1", 5))
            ' A read of -1 shows the server closed the first connection once the second was
            ' served.
            Assert.Equal(-1, first.GetStream().ReadByte())
        End Using
    End Sub

    <Fact>
    Public Sub CheckerThatResetsBeforeItsReplyLeavesTheServerServing()
        Using first As TcpClient = Connect()
            Ask(first, "R1", 5)
            ' Lingering with a zero timeout makes the close send a reset, so the server's reply to
            ' the pending "R1" meets a reset connection.
            first.LingerState = New LingerOption(True, 0)
            first.GetStream().Write(Encoding.ASCII.GetBytes("R1"), 0, 2)
        End Using
        Thread.Sleep(500)
        Using second As TcpClient = Connect()
            Assert.EndsWith("Cod: R1" & vbCr, Ask(second, "R1", 5))
        End Using
    End Sub
End Class

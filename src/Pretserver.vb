Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Module Pretserver
    Public Sub Main()
        Dim f As New RegForm
        Dim conn As New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & My.Settings.PathDB & ";")

        If f.validateregkey(My.Settings.regkey.Trim, f.txtinput.Text) <> True Then
            f.ShowDialog()
        End If

        ' The key must match the MD5 of the port setting joined with the MAC address, so changing
        ' the port invalidates the key. The program exits before the database is opened.
        If f.ValidateRegkey(My.Settings.regkey.Trim, f.StringMD5(My.Settings.Port.ToString & f.MacAddress)) <> True Then
            Exit Sub
        End If

        Serve(conn)
    End Sub
    ''' <summary>
    ''' Listens for the price checker and answers each code it sends with the item from conn.
    ''' </summary>
    Public Sub Serve(ByVal conn As OleDbConnection)
        Dim server As TcpListener
        Dim clearScreen As Byte() = Encoding.ASCII.GetBytes(Chr(27) & "%")
        Dim fontSize0 As Byte() = Encoding.ASCII.GetBytes(Chr(27) & "B0")
        Dim errstring As Byte()
        Dim tcpClient As New TcpClient
        Dim pret As Double = 0

        conn.Open()

        Try
            Dim port As Int32 = My.Settings.port

            Dim localIP As IPAddress
            Dim host As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
            Dim IPlist() As IPAddress = host.AddressList
            ' The listener binds only to the first IPv4 address the host name resolves to, where the
            ' terminals connect; with none it takes the first address.
            localIP = If(Array.Find(IPlist, Function(ip) ip.AddressFamily = AddressFamily.InterNetwork), IPlist(0))
            server = New TcpListener(localIP, port)

            ' Start listening for client requests.
            server.Start()

            ' Buffer for reading data
            Dim bytes(1024) As [Byte]
            Dim data As String = Nothing

            ' Enter the listening loop.
Accept:     tcpClient = server.AcceptTcpClient()
            System.Console.Write("Connected" & ChrW(13) & ChrW(10))

            Do
                Dim count As Integer = 0
                ' Perform a blocking call to accept requests.
                ' You could also user server.AcceptSocket() here.
                If server.Pending = True Then
                    tcpClient.Close()
                    tcpClient = server.AcceptTcpClient()
                    System.Console.Write("Connected" & ChrW(13) & ChrW(10))
                End If

                data = Nothing

                ' Get a stream object for reading and writing
ReadNext:       Dim stream As NetworkStream = tcpClient.GetStream()

                Dim i As Integer
                stream.ReadTimeout = 1000
                If stream.DataAvailable = True Then
                    ' One read of up to 1025 bytes is taken as a whole barcode.
                    i = stream.Read(bytes, 0, bytes.Length)
                Else : i = 0
                End If
                ' Loop to receive all the data sent by the client.
                If i <> 0 Then
                    ' Translate data bytes to a ASCII string.
                    data = System.Text.Encoding.ASCII.GetString(bytes, 0, i)
                    data = data.ToUpper
                    ' Process the data sent by the client.

                    Dim comm As New OleDbCommand(My.Settings.commsql & "? " + My.Settings.sqlgrupby, conn)
                    ' OleDb binds "?" by position, so this value fills the placeholder appended
                    ' after commsql. The text was uppercased first, so both "F" and "f" are
                    ' removed before trimming.
                    comm.Parameters.AddWithValue("?", data.Replace("F", "").Trim)
                    Dim rdr As OleDbDataReader
                    rdr = comm.ExecuteReader()


                    If rdr.Read = True Then
                        Console.WriteLine(rdr.Item("rand1_2").ToString)
                        Console.WriteLine(rdr.Item("rand3").ToString)
                        Console.WriteLine(rdr.Item("rand4").ToString)
                        Console.WriteLine(rdr.Item("barcode").ToString)
                        ' Keeps two decimals: 12.3456 * 100 = 1234.56, Convert.ToInt32 rounds to
                        ' 1235, and 1235 / 100 = 12.35.
                        pret = Convert.ToInt32(Convert.ToDouble(rdr.Item("rand4")) * 100) / 100
                        Dim desc = rdr.Item("rand1_2").ToString.Trim
                        Dim s() As String = desc.Split(" ")
                        Dim randf1 As String = ""
                        Dim randf2 As String = ""
                        For i = 0 To s.Length - 1
                            ' Counts both lines plus trailing spaces against 18 characters. Once a
                            ' word spills to the second line, every later word also goes there.
                            If randf1.Length + randf2.Length + s(i).Length <= 18 Then
                                randf1 = randf1 & s(i) & " "

                            Else : randf2 = randf2 & s(i) & " "
                            End If

                        Next
                        ' padc takes its argument ByRef and changes randf1 itself; the return
                        ' value is not needed here.
                        padc(randf1, 20)
                        padc(randf2, 20)
                        Dim line1 As Byte() = Encoding.ASCII.GetBytes(randf1 & ChrW(13))
                        Dim line2 As Byte() = Encoding.ASCII.GetBytes(randf2 & ChrW(13))
                        Dim line3 As Byte() = Encoding.ASCII.GetBytes(My.Settings.prefrand3 & rdr.Item("rand3").ToString.Trim & ChrW(13))
                        Dim line4 As Byte() = Encoding.ASCII.GetBytes(My.Settings.prefrand4 & pret.ToString.Trim & ChrW(13))
                        Dim line5 As Byte() = Encoding.ASCII.GetBytes(My.Settings.Prefrand5 & rdr.Item("barcode").ToString.Trim & ChrW(13))
                        ' The control sequences go first, then the five lines, each ending in CR.
                        stream.Write(fontSize0, 0, fontSize0.Length)
                        stream.Write(clearScreen, 0, clearScreen.Length)
                        stream.Write(line1, 0, line1.Length)
                        stream.Write(line2, 0, line2.Length)

                        stream.Write(line3, 0, line3.Length)
                        stream.Write(line4, 0, line4.Length)
                        stream.Write(line5, 0, line5.Length)

                    Else
                        stream.Write(clearScreen, 0, clearScreen.Length)
                        ' Sent when no row matches the code.
                        errstring = System.Text.Encoding.ASCII.GetBytes(Chr(27) & "B1" & Chr(27) & Chr(46) & Chr(52) & "Cod inexistent! " & Chr(3) & ChrW(13))
                        stream.Write(errstring, 0, errstring.Length)
                    End If

                    rdr.Close()
                Else : count = count + 1
                End If

                If count <= 1000 Then
                    GoTo ReadNext
                End If

            Loop
        Catch ex As IOException
            ' The checker dropped the connection while it was read or answered: wait for the next one.
            tcpClient.Close()
            GoTo Accept
        Catch ex As SocketException
            ' Any other socket error ends the serving; the database connection is closed with the
            ' client.
            If tcpClient.Connected = True Then
                tcpClient.Close()
            End If
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Pads with spaces, alternating right then left, to center the text. The loop runs from the
    ''' current length to lungime inclusive, so "AB" with 20 ends 21 long. Text already longer than
    ''' lungime is left unchanged.
    ''' </summary>
    Public Function padc(ByRef sstring As String, ByVal lungime As Integer) As String
        Dim i As Integer
        Dim par As Boolean = False
        For i = sstring.Length To lungime
            If par = True Then
                sstring = " " & sstring
                par = False
            Else
                sstring = sstring & " "
                par = True
            End If

        Next
        Return sstring
    End Function
End Module

' STAND-IN for SQL Server, for the tests and the example only: PostgreSQL does the real work and
' this program sits between the ODBC driver and PostgreSQL. It passes every byte through, but
' rewrites the SQL text of Query ('Q') and Parse ('P') messages where PostgreSQL refuses the
' T-SQL form: select top N, convert(varchar(8),col,112) and isnull(a,b).
' Usage: SqlServerStub.exe <listen port> <PostgreSQL port>, both on this machine's loopback.

Module SqlServerStub
    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim server As New TcpClient()
            server.Connect(IPAddress.Loopback, CInt(args(1)))
            Pump(Sub() server.GetStream().CopyTo(client.GetStream()), client, server)
            Pump(Sub() Forward(client.GetStream(), server.GetStream()), client, server)
        Loop
    End Sub

    ' Runs one direction of a connection on its own thread; when it ends, both sides close.
    Private Sub Pump(ByVal work As Action, ByVal client As TcpClient, ByVal server As TcpClient)
        Dim t As New Thread(Sub()
                                Try
                                    work()
                                Catch ex As Exception
                                End Try
                                client.Close()
                                server.Close()
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    ' Client to server: untyped startup messages (SSL and GSS requests first), then typed ones.
    Private Sub Forward(ByVal src As Stream, ByVal dst As Stream)
        Dim code As Integer
        Do
            Dim head() As Byte = ReadN(src, 8)
            code = BigEndian(head, 4)
            dst.Write(head, 0, 8)
            Dim body() As Byte = ReadN(src, BigEndian(head, 0) - 8)
            dst.Write(body, 0, body.Length)
        Loop While code = 80877103 OrElse code = 80877104
        Do
            Dim head() As Byte = ReadN(src, 5)
            Dim body() As Byte = ReadN(src, BigEndian(head, 1) - 4)
            If head(0) = AscW("Q"c) Then
                body = RewriteAt(body, 0)
            ElseIf head(0) = AscW("P"c) Then
                body = RewriteAt(body, Array.IndexOf(body, CByte(0)) + 1)
            End If
            Dim size() As Byte = BitConverter.GetBytes(IPAddress.HostToNetworkOrder(body.Length + 4))
            dst.WriteByte(head(0))
            dst.Write(size, 0, 4)
            dst.Write(body, 0, body.Length)
        Loop
    End Sub

    ' Rewrites the zero-terminated SQL text that starts at offset in body.
    Private Function RewriteAt(ByVal body() As Byte, ByVal offset As Integer) As Byte()
        Dim ending As Integer = Array.IndexOf(body, CByte(0), offset)
        Dim sql() As Byte = Encoding.UTF8.GetBytes(Rewrite(Encoding.UTF8.GetString(body, offset, ending - offset)))
        Dim result As New MemoryStream()
        result.Write(body, 0, offset)
        result.Write(sql, 0, sql.Length)
        result.Write(body, ending, body.Length - ending)
        Return result.ToArray()
    End Function

    Public Function Rewrite(ByVal sql As String) As String
        ' Quoted strings are set aside as '0', '1', ... so that nothing inside them is rewritten.
        Dim literals As New List(Of String)
        sql = Regex.Replace(sql, "'(?:[^']|'')*'", Function(m)
                                                       literals.Add(m.Value)
                                                       Return "'" & (literals.Count - 1) & "'"
                                                   End Function)
        sql = Regex.Replace(sql, "\bconvert\s*\(\s*varchar\s*\(\s*8\s*\)\s*,\s*([^,()]+?)\s*,\s*112\s*\)", "to_char($1,'YYYYMMDD')", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bisnull\s*\(", "coalesce(", RegexOptions.IgnoreCase)
        ' select top N ... becomes select ... limit N, placed where that select ends: at the
        ' parenthesis that closes around it, or at the end of the text.
        Dim top As New Regex("\bselect\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
        Dim found As Match = top.Match(sql)
        While found.Success
            Dim i As Integer = found.Index + found.Length
            Dim depth As Integer = 0
            While i < sql.Length AndAlso depth >= 0
                If sql(i) = "("c Then depth += 1
                If sql(i) = ")"c Then depth -= 1
                i += 1
            End While
            If depth < 0 Then i -= 1
            sql = sql.Substring(0, found.Index) & "select " & sql.Substring(found.Index + found.Length, i - found.Index - found.Length) &
                " limit " & found.Groups(1).Value & sql.Substring(i)
            found = top.Match(sql)
        End While
        Return Regex.Replace(sql, "'(\d+)'", Function(m) literals(CInt(m.Groups(1).Value)))
    End Function

    Private Function ReadN(ByVal src As Stream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim got As Integer = src.Read(buffer, done, count - done)
            If got <= 0 Then Throw New EndOfStreamException()
            done += got
        End While
        Return buffer
    End Function

    Private Function BigEndian(ByVal bytes() As Byte, ByVal offset As Integer) As Integer
        Return IPAddress.NetworkToHostOrder(BitConverter.ToInt32(bytes, offset))
    End Function
End Module

' Stands in for SQL Server: MariaDB with T-SQL's rules in front of it. It listens on SQL Server's port, 127.0.0.1:1433,
' and passes MariaDB's client/server protocol through to MariaDB (127.0.0.1:3306) byte for byte, but for the SQL
' text of each command that carries SQL (COM_QUERY, COM_STMT_PREPARE), which it rewrites by T-SQL's rules
' (Rules.vb). It writes each statement it rewrote, before and after, to its standard output.

Module Proxy
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591) ' one char a byte: other bytes pass as they are
    Private Const ComQuery As Byte = &H3, ComStmtPrepare As Byte = &H16

    Sub Main()
        Try
            Catalog.Load("Driver=MariaDB;Server=127.0.0.1;Port=3306;UID=sa;PWD=;")
        Catch ex As Exception
            Console.WriteLine("information_schema not read: " & ex.Message)
        End Try
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:1433")
        Do
            Dim th As New Thread(AddressOf Serve) With {.IsBackground = True}
            th.Start(listener.AcceptTcpClient())
        Loop
    End Sub

    ' One client connection: its packets to MariaDB on this thread, MariaDB's answers back on another.
    Private Sub Serve(ByVal accepted As Object)
        Dim client As TcpClient = CType(accepted, TcpClient), server As New TcpClient()
        Try
            server.Connect(IPAddress.Loopback, 3306)
            client.NoDelay = True : server.NoDelay = True
            Dim up As NetworkStream = client.GetStream(), down As NetworkStream = server.GetStream()
            Dim back As New Thread(Sub()
                                       Try
                                           down.CopyTo(up)
                                       Catch ex As Exception
                                       End Try
                                       client.Close() : server.Close()
                                   End Sub) With {.IsBackground = True}
            back.Start()
            Dim head(3) As Byte
            While ReadFull(up, head)
                Dim length As Integer = head(0) Or CInt(head(1)) << 8 Or CInt(head(2)) << 16
                Dim body(length - 1) As Byte
                If Not ReadFull(up, body) Then Exit While
                ' A command packet (sequence id 0) that carries SQL, not split over further packets.
                If head(3) = 0 AndAlso length > 1 AndAlso length < &HFFFFFF AndAlso (body(0) = ComQuery OrElse body(0) = ComStmtPrepare) Then
                    Dim sql As String = Latin1.GetString(body, 1, length - 1), tsql As String = sql
                    Try
                        sql = Rules.Translate(tsql, body(0) = ComStmtPrepare)
                    Catch ex As Exception
                        Console.WriteLine("not rewritten (" & ex.Message & "): " & tsql)
                    End Try
                    If sql <> tsql Then
                        Console.WriteLine(If(body(0) = ComQuery, "query", "prepare") & " T-SQL:   " & tsql & vbLf & "MariaDB: " & sql)
                        Dim command As Byte = body(0), text() As Byte = Latin1.GetBytes(sql)
                        ReDim body(text.Length)
                        body(0) = command
                        Array.Copy(text, 0, body, 1, text.Length)
                        length = body.Length
                        head(0) = CByte(length And &HFF) : head(1) = CByte((length >> 8) And &HFF) : head(2) = CByte((length >> 16) And &HFF)
                    End If
                End If
                down.Write(head, 0, 4)
                down.Write(body, 0, body.Length)
            End While
        Catch ex As Exception
        Finally
            client.Close() : server.Close()
        End Try
    End Sub

    Private Function ReadFull(ByVal s As NetworkStream, ByVal buf() As Byte) As Boolean
        Dim got As Integer = 0
        While got < buf.Length
            Dim n As Integer = s.Read(buf, got, buf.Length - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function
End Module

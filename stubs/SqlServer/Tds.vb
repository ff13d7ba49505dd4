' Stands in for Microsoft SQL Server (the ERP's database): a TDS 7.4 server on 127.0.0.1 whose data lives in SQLite.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

''' <summary>
''' Accepts clients on the loopback port, gives each its own background thread, and answers
''' prelogin, login, SQL batch and RPC messages, sending each reply through SendMessage in packets
''' of at most 4096 bytes. Batches go to the Executor against one SQLite file, which is built from
''' schema.sql and seed.sql when it does not yet exist. Unlike SQL Server, it never offers
''' encryption and accepts only the one login and database set at start. It runs no stored procedure
''' but sp_executesql, and all sessions share a single connection that runs one batch at a time.
''' </summary>
Module Program
    Private User As String = "sa"
    Private Password As String = "gcompra"
    Private DbName As String = "ERP"
    Private Con As SqliteConnection
    Private ReadOnly DbLock As New Object
    Private ReadOnly Collation As Byte() = {&HA, &HC, &HD0, &H0, &H0} ' Modern_Spanish_CI_AS (LCID 0x0C0A, case-insensitive)
    Private Const PacketSize As Integer = 4096

    ' Usage: SqlServer PORT [dbfile] [user] [password] [database]
    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: SqlServer PORT [dbfile] [user] [password] [database]")
            Return 2
        End If
        Dim port = CInt(args(0))
        Dim dbFile = If(args.Length > 1, args(1), Path.Combine(Path.GetTempPath(), "gcompra-erp.db"))
        If args.Length > 2 Then User = args(2)
        If args.Length > 3 Then Password = args(3)
        If args.Length > 4 Then DbName = args(4)
        Dim isNew = Not File.Exists(dbFile)
        Con = New SqliteConnection("Data Source=" & dbFile)
        Con.Open()
        TSql.RegisterFunctions(Con)
        If isNew Then
            Try
                For Each f In {"schema.sql", "seed.sql"}
                    Using cmd = Con.CreateCommand
                        cmd.CommandText = File.ReadAllText(FindFile(f))
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            Catch
                Con.Close()
                SqliteConnection.ClearAllPools()
                File.Delete(dbFile)
                Throw
            End Try
        End If
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port.ToString & " (database " & DbName & " in " & dbFile & ", user " & User & ")")
        Console.Out.Flush()
        While True
            Dim c = l.AcceptTcpClient()
            Dim th As New Thread(Sub() Serve(c)) With {.IsBackground = True}
            th.Start()
        End While
        Return 0
    End Function

    Private Function FindFile(name As String) As String
        For Each d In {AppContext.BaseDirectory, Path.Combine(AppContext.BaseDirectory, "..", "..", ".."), Directory.GetCurrentDirectory()}
            If File.Exists(Path.Combine(d, name)) Then Return Path.Combine(d, name)
        Next
        Throw New FileNotFoundException(name)
    End Function

    ' ---------------------------------------------------------------- packets
    Private Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim hdr(7) As Byte
        Do
            If Not ReadFull(s, hdr, 8) Then Return Nothing
            type = hdr(0)
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            Dim body(len - 9) As Byte
            If len > 8 AndAlso Not ReadFull(s, body, len - 8) Then Return Nothing
            ms.Write(body, 0, len - 8)
            If (hdr(1) And 1) = 1 Then Exit Do
        Loop
        Return ms.ToArray
    End Function

    Private Function ReadFull(s As Stream, b As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = s.Read(b, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    Private Sub SendMessage(s As Stream, type As Byte, data As Byte())
        Dim pos = 0, id As Byte = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos)
            Dim last = (pos + n >= data.Length)
            Dim pk(n + 7) As Byte
            pk(0) = type : pk(1) = If(last, CByte(1), CByte(0))
            pk(2) = CByte((n + 8) >> 8) : pk(3) = CByte((n + 8) And &HFF)
            pk(6) = id : id = CByte((id + 1) And &HFF)
            Array.Copy(data, pos, pk, 8, n)
            s.Write(pk, 0, pk.Length)
            pos += n
            If last Then Exit Do
        Loop
        s.Flush()
    End Sub

    ' ---------------------------------------------------------------- session
    Private Sub Serve(tc As TcpClient)
        Try
            Using tc
                Dim s = tc.GetStream()
                Dim loggedIn = False
                While True
                    Dim type As Byte
                    Dim msg = ReadMessage(s, type)
                    If msg Is Nothing Then Exit While
                    Dim out As New MemoryStream, w As New BinaryWriter(out, Encoding.Unicode)
                    Select Case type
                        Case &H12
                            ' The client's prelogin options are not read and the reply is always
                            ' the same, refusing encryption, unlike SQL Server, which negotiates
                            ' TLS from what the client asks for.
                            SendMessage(s, 4, PreloginReply())
                            Continue While
                        Case &H10
                            loggedIn = Login(msg, w)
                        Case &H1, &H3
                            If Not loggedIn Then Exit While
                            Dim br As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
                            Dim hl = br.ReadUInt32()
                            br.BaseStream.Position = hl
                            If type = 1 Then
                                RunBatch(Encoding.Unicode.GetString(msg, CInt(hl), msg.Length - CInt(hl)), Nothing, w, False)
                            Else
                                Rpc(br, w)
                            End If
                        Case &H6
                            ' An attention only gets its acknowledgement and cancels nothing,
                            ' because the batch it could target already ran to its end on this
                            ' same thread; SQL Server stops the running request.
                            Done(w, &HFD, &H20, 0, 0)
                        Case Else
                            ' Any other message type, a transaction manager request included, gets
                            ' a bare DONE and nothing is done for it, whereas SQL Server acts on
                            ' such requests.
                            Done(w, &HFD, 0, 0, 0)
                    End Select
                    SendMessage(s, 4, out.ToArray)
                    If Not loggedIn Then Exit While
                End While
            End Using
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Function PreloginReply() As Byte()
        Dim b As New List(Of Byte)
        Dim opts = {({CByte(0), CByte(6)}), ({CByte(1), CByte(1)}), ({CByte(2), CByte(1)}), ({CByte(3), CByte(0)}), ({CByte(4), CByte(1)})}
        Dim off = opts.Length * 5 + 1
        For Each o In opts
            b.AddRange({o(0), CByte(off >> 8), CByte(off And &HFF), CByte(0), o(1)})
            off += o(1)
        Next
        b.Add(&HFF)
        b.AddRange({CByte(11), CByte(0), CByte(&HC), CByte(&H38), CByte(0), CByte(0)}) ' version 11.0.3128
        b.Add(2) ' ENCRYPT_NOT_SUP
        b.Add(0) ' instance ok
        b.Add(0) ' no MARS
        Return b.ToArray
    End Function

    Private Function LoginField(m As Byte(), at As Integer, Optional pwd As Boolean = False) As String
        Dim off = BitConverter.ToUInt16(m, at), n = BitConverter.ToUInt16(m, at + 2)
        Dim b(n * 2 - 1) As Byte
        Array.Copy(m, off, b, 0, n * 2)
        If pwd Then
            For i = 0 To b.Length - 1
                Dim x = b(i) Xor &HA5
                b(i) = CByte(((x And &HF) << 4) Or (x >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(b)
    End Function

    Private Function Login(m As Byte(), w As BinaryWriter) As Boolean
        Dim u = LoginField(m, 40), p = LoginField(m, 44, True), lang = LoginField(m, 64), db = LoginField(m, 68)
        If Not String.Equals(u, User, StringComparison.OrdinalIgnoreCase) OrElse p <> Password Then
            ErrorToken(w, 18456, 14, "Login failed for user '" & u & "'.")
            Done(w, &HFD, 2, 0, 0)
            Return False
        End If
        If db <> "" AndAlso Not String.Equals(db, DbName, StringComparison.OrdinalIgnoreCase) Then
            ErrorToken(w, 4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
            Done(w, &HFD, 2, 0, 0)
            Return False
        End If
        EnvChange(w, 1, DbName, "master")
        If lang <> "" Then EnvChange(w, 2, lang, "")
        w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
        EnvChange(w, 4, PacketSize.ToString, PacketSize.ToString)
        Dim prog = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(1 + 4 + 1 + prog.Length * 2 + 4))
        w.Write(CByte(1)) : w.Write(New Byte() {&H74, 0, 0, 4})
        BVarChar(w, prog)
        w.Write(New Byte() {11, 0, &HC, &H38})
        Done(w, &HFD, 0, 0, 0)
        Return True
    End Function

    ' ---------------------------------------------------------------- tokens
    Private Sub BVarChar(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub EnvChange(w As BinaryWriter, type As Byte, nv As String, ov As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(1 + 1 + nv.Length * 2 + 1 + ov.Length * 2))
        w.Write(type) : BVarChar(w, nv) : BVarChar(w, ov)
    End Sub

    Private Sub Done(w As BinaryWriter, token As Byte, status As Integer, curCmd As Integer, count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(curCmd)) : w.Write(CULng(count))
    End Sub

    Private Sub ErrorToken(w As BinaryWriter, number As Integer, cls As Byte, msg As String)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Dim srv = "GCOMPRA"
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + srv.Length * 2 + 1 + 4))
        w.Write(number) : w.Write(CByte(1)) : w.Write(cls)
        w.Write(CUShort(msg.Length)) : w.Write(Encoding.Unicode.GetBytes(msg))
        BVarChar(w, srv) : BVarChar(w, "") : w.Write(1I)
    End Sub

    Private Class Sink
        Implements IResultSink
        Public W As BinaryWriter
        Public Token As Byte
        Public Sub SendRows(r As ResultSet) Implements IResultSink.SendRows
            WriteResult(W, r)
            Done(W, Token, &H11, &HC1, r.Rows.Count)
        End Sub
        Public Sub SendCount(count As Long, curCmd As Integer) Implements IResultSink.SendCount
            Done(W, Token, &H11, curCmd, count)
        End Sub
    End Class

    Private Sub RunBatch(sql As String, vars As Dictionary(Of String, TVar), w As BinaryWriter, rpc As Boolean)
        Dim sk As New Sink With {.W = w, .Token = If(rpc, CByte(&HFF), CByte(&HFD))}
        Dim failed = False
        ' Every session shares the one SQLite connection and each batch runs alone under this
        ' lock, so sessions get no isolation from one another, unlike SQL Server.
        SyncLock DbLock
            Dim ex As New Executor(Con, sk)
            If vars IsNot Nothing Then
                For Each kv In vars : ex.Vars(kv.Key) = kv.Value : Next
            End If
            Try
                ex.Run(sql)
            Catch e As SqlError
                ErrorToken(w, e.Number, 16, e.Message) : failed = True
            Catch e As SqliteException
                Dim m = Text.RegularExpressions.Regex.Match(e.Message, "^SQLite Error \d+: '(.*)'\.?$", Text.RegularExpressions.RegexOptions.Singleline)
                ' SQLite errors other than a missing table or column are all reported as number
                ' 102 whatever their cause, and every error has severity 16, unlike SQL Server,
                ' which numbers and grades each error.
                Dim msg = If(m.Success, m.Groups(1).Value, e.Message), num = 102
                If msg.StartsWith("no such table: ") Then num = 208 : msg = "Invalid object name '" & msg.Substring(15) & "'."
                If msg.StartsWith("no such column: ") Then num = 207 : msg = "Invalid column name '" & msg.Substring(16) & "'."
                ErrorToken(w, num, 16, msg) : failed = True
            Catch e As Exception
                ErrorToken(w, 50000, 16, e.Message) : failed = True
            End Try
        End SyncLock
        If failed AndAlso Environment.GetEnvironmentVariable("SQLSTUB_DEBUG") IsNot Nothing Then Console.Error.WriteLine("failed batch: " & sql)
        If rpc Then
            w.Write(CByte(&H79)) : w.Write(0I)
            Done(w, &HFE, If(failed, 2, 0), 0, 0)
        Else
            Done(w, &HFD, If(failed, 2, 0), 0, 0)
        End If
    End Sub

    ' ---------------------------------------------------------------- RPC
    Private Sub Rpc(br As BinaryReader, w As BinaryWriter)
        Dim nl = br.ReadUInt16()
        Dim name As String
        If nl = &HFFFF Then
            name = If(br.ReadUInt16() = 10, "sp_executesql", "#proc")
        Else
            name = Encoding.Unicode.GetString(br.ReadBytes(nl * 2))
        End If
        br.ReadUInt16()
        Dim pars As New List(Of Object()) ' name, type, value
        While br.BaseStream.Position < br.BaseStream.Length
            Dim pn = Encoding.Unicode.GetString(br.ReadBytes(br.ReadByte() * 2))
            ' The status byte is skipped, so output parameters are taken as input and never sent
            ' back, unlike SQL Server.
            br.ReadByte()
            Dim tv = ReadValue(br)
            pars.Add({pn, tv(0), tv(1)})
        End While
        ' Only sp_executesql is run; any other procedure name, or a call with no parameters, gets
        ' error 2812 even if SQL Server would have it.
        If Not String.Equals(name, "sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse pars.Count = 0 Then
            ErrorToken(w, 2812, 16, "Could not find stored procedure '" & name & "'.")
            Done(w, &HFE, 2, 0, 0)
            Return
        End If
        Dim vars As New Dictionary(Of String, TVar)
        ' The declaration string in the second parameter is skipped: each variable takes its type
        ' from its own TYPE_INFO as ReadValue maps it, while SQL Server declares the variables
        ' from that string.
        For k = 2 To pars.Count - 1
            Dim n = CStr(pars(k)(0)).ToUpperInvariant
            If Not n.StartsWith("@") Then n = "@" & n
            Dim t = CStr(pars(k)(1))
            vars(n) = New TVar With {.Type = t, .Value = pars(k)(2)}
        Next
        RunBatch(CStr(pars(0)(2)), vars, w, True)
    End Sub

    Private Function ReadPlp(br As BinaryReader) As Byte()
        Dim total = br.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = br.ReadUInt32()
            If n = 0 Then Exit Do
            ms.Write(br.ReadBytes(CInt(n)), 0, CInt(n))
        Loop
        Return ms.ToArray
    End Function

    Private Function Iso(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function TimePart(b As Byte(), scale As Integer) As TimeSpan
        Dim v As Long = 0
        For i = b.Length - 1 To 0 Step -1 : v = (v << 8) Or b(i) : Next
        Return TimeSpan.FromTicks(CLng(v * Math.Pow(10, 7 - scale)))
    End Function

    Private Function Date3(br As BinaryReader) As DateTime
        Dim b = br.ReadBytes(3)
        Return New DateTime(1, 1, 1).AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
    End Function

    ''' <summary>Reads TYPE_INFO and the value of one RPC parameter; returns {type, value}.</summary>
    Private Function ReadValue(br As BinaryReader) As Object()
        Dim t = br.ReadByte()
        Dim l As Integer
        Select Case t
            Case &H1F : Return {"NVARCHAR", Nothing}
            Case &H30 : Return {"INT", CLng(br.ReadByte())}
            Case &H34 : Return {"INT", CLng(br.ReadInt16())}
            Case &H38 : Return {"INT", CLng(br.ReadInt32())}
            Case &H7F : Return {"BIGINT", br.ReadInt64()}
            Case &H32 : Return {"BIT", CLng(br.ReadByte())}
            Case &H3B : Return {"FLOAT", CDbl(br.ReadSingle())}
            Case &H3E : Return {"FLOAT", br.ReadDouble()}
            Case &H3D : Return {"DATETIME", DateTime4(br)}
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                br.ReadByte() : l = br.ReadByte()
                If l = 0 Then Return {If(t = &H6D Or t = &H6E, "FLOAT", If(t = &H6F, "DATETIME", "INT")), Nothing}
                Select Case t
                    Case &H26 : Return {"INT", If(l = 1, CLng(br.ReadByte()), If(l = 2, CLng(br.ReadInt16()), If(l = 4, CLng(br.ReadInt32()), br.ReadInt64())))}
                    Case &H68 : Return {"BIT", CLng(br.ReadByte())}
                    Case &H6D : Return {"FLOAT", If(l = 4, CDbl(br.ReadSingle()), br.ReadDouble())}
                    Case &H6E : Return {"FLOAT", If(l = 4, br.ReadInt32() / 10000.0, ((CLng(br.ReadInt32()) << 32) Or br.ReadUInt32()) / 10000.0)}
                    Case &H6F
                        If l = 4 Then
                            Dim days = br.ReadUInt16(), mins = br.ReadUInt16()
                            Return {"DATETIME", Iso(New DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins))}
                        End If
                        Return {"DATETIME", DateTime4(br)}
                    Case Else : Return {"NVARCHAR", New Guid(br.ReadBytes(16)).ToString}
                End Select
            Case &H6A, &H6C
                br.ReadByte() : br.ReadByte()
                Dim scale = br.ReadByte()
                l = br.ReadByte()
                If l = 0 Then Return {"FLOAT", Nothing}
                Dim sign = br.ReadByte()
                Dim mag = br.ReadBytes(l - 1)
                Dim bi As New Numerics.BigInteger(mag.Concat({CByte(0)}).ToArray)
                Dim d = CDbl(bi) / Math.Pow(10, scale)
                Return {"FLOAT", If(sign = 0, -d, d)}
            Case &H28
                l = br.ReadByte()
                Return {"DATETIME", If(l = 0, Nothing, Iso(Date3(br)))}
            Case &H29, &H2A, &H2B
                Dim scale = br.ReadByte()
                l = br.ReadByte()
                If l = 0 Then Return {"DATETIME", Nothing}
                Dim tl = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim tp = TimePart(br.ReadBytes(tl), scale)
                If t = &H29 Then Return {"NVARCHAR", tp.ToString()}
                Dim d = Date3(br).Add(tp)
                If t = &H2B Then d = d.AddMinutes(br.ReadInt16())
                Return {"DATETIME", Iso(d)}
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim max = br.ReadUInt16()
                If t <> &HA5 AndAlso t <> &HAD Then br.ReadBytes(5)
                Dim raw As Byte()
                If max = &HFFFF Then
                    raw = ReadPlp(br)
                Else
                    Dim n = br.ReadUInt16()
                    raw = If(n = &HFFFF, Nothing, br.ReadBytes(n))
                End If
                Return {"NVARCHAR", Decode(t, raw)}
            Case &H63, &H23, &H22
                br.ReadInt32()
                If t <> &H22 Then br.ReadBytes(5)
                Dim n = br.ReadInt32()
                Return {"NVARCHAR", Decode(If(t = &H63, CByte(&HE7), CByte(&HA7)), If(n = -1, Nothing, br.ReadBytes(n)))}
            Case &HF1
                If br.ReadByte() <> 0 Then Throw New SqlError(8000, "Typed XML parameters are not supported.")
                Return {"NVARCHAR", Decode(&HE7, ReadPlp(br))}
        End Select
        Throw New SqlError(8000, "Unsupported parameter type 0x" & t.ToString("X2") & ".")
    End Function

    Private Function Decode(t As Byte, raw As Byte()) As String
        If raw Is Nothing Then Return Nothing
        If t = &HE7 Or t = &HEF Then Return Encoding.Unicode.GetString(raw)
        Return Encoding.Latin1.GetString(raw)
    End Function

    Private Function DateTime4(br As BinaryReader) As String
        Dim days = br.ReadInt32(), ticks = br.ReadUInt32()
        Return Iso(New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0)))
    End Function

    ' ---------------------------------------------------------------- results
    Private Sub WriteResult(w As BinaryWriter, r As ResultSet)
        Dim n = r.Names.Count
        Dim plp(n - 1) As Boolean
        ' Column metadata follows the rows, not a table: every column is declared nullable, and
        ' text becomes nvarchar(max) only when some value in this result is longer than 4000
        ' characters.
        For k = 0 To n - 1
            If r.Types(k) = "NVARCHAR" Then
                For Each row In r.Rows
                    If row(k) IsNot Nothing AndAlso Str(row(k)).Length > 4000 Then plp(k) = True : Exit For
                Next
            End If
        Next
        w.Write(CByte(&H81)) : w.Write(CUShort(n))
        For k = 0 To n - 1
            w.Write(0UI) : w.Write(CUShort(1))
            Select Case r.Types(k)
                Case "INT" : w.Write(CByte(&H26)) : w.Write(CByte(4))
                Case "BIGINT" : w.Write(CByte(&H26)) : w.Write(CByte(8))
                Case "FLOAT" : w.Write(CByte(&H6D)) : w.Write(CByte(8))
                Case "DATETIME" : w.Write(CByte(&H6F)) : w.Write(CByte(8))
                Case "BIT" : w.Write(CByte(&H68)) : w.Write(CByte(1))
                Case Else : w.Write(CByte(&HE7)) : w.Write(If(plp(k), CUShort(&HFFFF), CUShort(8000))) : w.Write(Collation)
            End Select
            BVarChar(w, r.Names(k))
        Next
        For Each row In r.Rows
            w.Write(CByte(&HD1))
            For k = 0 To n - 1
                Dim v = row(k)
                Select Case r.Types(k)
                    Case "INT", "BIGINT", "FLOAT", "DATETIME", "BIT"
                        If v Is Nothing Then w.Write(CByte(0)) : Continue For
                        Select Case r.Types(k)
                            Case "INT" : w.Write(CByte(4)) : w.Write(CInt(Convert.ToInt64(v)))
                            Case "BIGINT" : w.Write(CByte(8)) : w.Write(Convert.ToInt64(v))
                            Case "FLOAT" : w.Write(CByte(8)) : w.Write(Convert.ToDouble(v, Globalization.CultureInfo.InvariantCulture))
                            Case "BIT" : w.Write(CByte(1)) : w.Write(If(Convert.ToInt64(v) <> 0, CByte(1), CByte(0)))
                            Case Else
                                Dim d = TSql.ToDate(v)
                                w.Write(CByte(8)) : w.Write(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays))
                                w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                        End Select
                    Case Else
                        If plp(k) Then
                            If v Is Nothing Then w.Write(&HFFFFFFFFFFFFFFFFUL) : Continue For
                            Dim b = Encoding.Unicode.GetBytes(Str(v))
                            w.Write(CULng(b.Length))
                            If b.Length > 0 Then w.Write(CUInt(b.Length)) : w.Write(b)
                            w.Write(0UI)
                        Else
                            If v Is Nothing Then w.Write(CUShort(&HFFFF)) : Continue For
                            Dim b = Encoding.Unicode.GetBytes(Str(v))
                            w.Write(CUShort(b.Length)) : w.Write(b)
                        End If
                End Select
            Next
        Next
    End Sub

    Private Function Str(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function
End Module

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Mono.Data.Sqlite

''' <summary>
''' Stand-in for Microsoft SQL Server, which cannot be had here. It listens on 127.0.0.1 (port 1433
''' unless another is given) and speaks enough TDS for the managed System.Data.SqlClient: PRELOGIN
''' (encryption not supported), LOGIN7 (the login is taken as it comes), SQL_BATCH and RPC
''' sp_executesql. The SQL is rewritten into SQLite's dialect (modTranslate) and run on the database
''' file named at start, attached as schema cdr.
''' Usage: mono SqlServer.exe database-file [port]
''' </summary>
Module modServer
    Private mstrDatabaseFile As String = ""
    Private Const mintPacketSize As Integer = 4096

    Sub Main(pstrArgs As String())
        mstrDatabaseFile = Path.GetFullPath(pstrArgs(0))
        Dim intPort As Integer = If(pstrArgs.Length > 1, CInt(pstrArgs(1)), 1433)
        Dim objListener As New TcpListener(IPAddress.Loopback, intPort)
        objListener.Start()
        Console.WriteLine("SQL Server stand-in listening on port " & intPort & " for " & mstrDatabaseFile)
        Do
            Dim objClient As TcpClient = objListener.AcceptTcpClient()
            Dim objThread As New Threading.Thread(Sub() Serve(objClient))
            objThread.IsBackground = True
            objThread.Start()
        Loop
    End Sub

    Private Sub Serve(pobjClient As TcpClient)
        Try
            Using objClient As TcpClient = pobjClient, objStream As NetworkStream = objClient.GetStream(), objDb As New SqliteConnection("Data Source=:memory:")
                objDb.Open()
                Using objAttach As New SqliteCommand("ATTACH DATABASE @File AS cdr", objDb)
                    objAttach.Parameters.Add(New SqliteParameter("@File", mstrDatabaseFile))
                    objAttach.ExecuteNonQuery()
                End Using
                Do
                    Dim intType As Integer
                    Dim bytMessage As Byte() = ReadMessage(objStream, intType)
                    If bytMessage Is Nothing Then Exit Do
                    ' Only these four message types are answered. Any other, such as an attention
                    ' (cancel) request, gets no reply in this stub, while SQL Server acknowledges
                    ' an attention with a DONE token.
                    Select Case intType
                        Case &H12
                            SendMessage(objStream, PreLoginResponse())
                        Case &H10
                            SendMessage(objStream, LoginResponse())
                        Case &H1
                            SendMessage(objStream, Batch(objDb, bytMessage))
                        Case &H3
                            SendMessage(objStream, Rpc(objDb, bytMessage))
                    End Select
                Loop
            End Using
        Catch ex As Exception
            Console.WriteLine("Connection ended: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the packets of one message; Nothing when the client has gone.
    ''' </summary>
    Private Function ReadMessage(pobjStream As Stream, ByRef pintType As Integer) As Byte()
        Dim objMessage As New MemoryStream
        Do
            Dim bytHeader As Byte() = ReadExactly(pobjStream, 8)
            If bytHeader Is Nothing Then Return Nothing
            pintType = bytHeader(0)
            Dim bytData As Byte() = ReadExactly(pobjStream, (CInt(bytHeader(2)) << 8 Or bytHeader(3)) - 8)
            If bytData Is Nothing Then Return Nothing
            objMessage.Write(bytData, 0, bytData.Length)
            If (bytHeader(1) And 1) = 1 Then Return objMessage.ToArray
        Loop
    End Function

    Private Function ReadExactly(pobjStream As Stream, pintCount As Integer) As Byte()
        Dim bytData(pintCount - 1) As Byte
        Dim intRead As Integer = 0
        While intRead < pintCount
            Dim intNow As Integer = pobjStream.Read(bytData, intRead, pintCount - intRead)
            If intNow = 0 Then Return Nothing
            intRead += intNow
        End While
        Return bytData
    End Function

    ''' <summary>
    ''' Sends a tabular result, split into packets of the negotiated size.
    ''' </summary>
    Private Sub SendMessage(pobjStream As Stream, pbytData As Byte())
        Dim intOffset As Integer = 0
        Dim bytPacketID As Byte = 1
        Do
            ' Packets are always cut at the fixed 4096 bytes announced at login, whatever size the
            ' client asked for in LOGIN7. For example, a 10,000-byte reply goes out as 4088, 4088
            ' and 1824 data bytes with packet IDs 1, 2 and 3, and only the last has status 1.
            Dim intLength As Integer = Math.Min(mintPacketSize - 8, pbytData.Length - intOffset)
            Dim blnLast As Boolean = intOffset + intLength >= pbytData.Length
            Dim bytHeader As Byte() = {4, CByte(If(blnLast, 1, 0)), CByte((intLength + 8) >> 8), CByte((intLength + 8) And &HFF), 0, 0, bytPacketID, 0}
            pobjStream.Write(bytHeader, 0, 8)
            pobjStream.Write(pbytData, intOffset, intLength)
            intOffset += intLength
            bytPacketID = CByte((bytPacketID + 1) And &HFF)
            If blnLast Then Exit Do
        Loop
    End Sub

    Private Function PreLoginResponse() As Byte()
        ' VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID, MARS, then the terminator.
        Dim bytOptions As Byte()() = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim objOut As New MemoryStream
        Dim intOffset As Integer = bytOptions.Length * 5 + 1
        For intOption As Integer = 0 To bytOptions.Length - 1
            objOut.Write({CByte(intOption), CByte(intOffset >> 8), CByte(intOffset And &HFF), 0, CByte(bytOptions(intOption).Length)}, 0, 5)
            intOffset += bytOptions(intOption).Length
        Next
        objOut.WriteByte(&HFF)
        For Each bytOption As Byte() In bytOptions
            objOut.Write(bytOption, 0, bytOption.Length)
        Next
        Return objOut.ToArray
    End Function

    Private Function LoginResponse() As Byte()
        Dim objOut As New MemoryStream
        Dim w As New BinaryWriter(objOut)
        ' The database, the collation (SQL_Latin1_General_CP1_CI_AS) and the packet size.
        WriteToken(w, &HE3, Sub(t)
                                t.Write(CByte(1))
                                WriteBVarchar(t, "cdr")
                                WriteBVarchar(t, "master")
                            End Sub)
        WriteToken(w, &HE3, Sub(t) t.Write(New Byte() {7, 5, 9, 4, &HD0, 0, &H34, 0}))
        WriteToken(w, &HE3, Sub(t)
                                t.Write(CByte(4))
                                WriteBVarchar(t, mintPacketSize.ToString)
                                WriteBVarchar(t, mintPacketSize.ToString)
                            End Sub)
        ' LOGINACK: T-SQL interface, TDS 7.4.
        WriteToken(w, &HAD, Sub(t)
                                t.Write(New Byte() {1, &H74, 0, 0, 4})
                                WriteBVarchar(t, "Microsoft SQL Server")
                                t.Write(New Byte() {11, 0, 0, 0})
                            End Sub)
        WriteDone(w, &HFD, 0, 0, 0)
        Return objOut.ToArray
    End Function

    Private Function Batch(pobjDb As SqliteConnection, pbytMessage As Byte()) As Byte()
        Dim intStart As Integer = BitConverter.ToInt32(pbytMessage, 0)
        Return Execute(pobjDb, Encoding.Unicode.GetString(pbytMessage, intStart, pbytMessage.Length - intStart), New List(Of SqliteParameter), False)
    End Function

    ''' <summary>
    ''' RPC sp_executesql: the statement, the parameter declarations, then the named values.
    ''' </summary>
    Private Function Rpc(pobjDb As SqliteConnection, pbytMessage As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(pbytMessage))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim intNameLength As Integer = r.ReadUInt16()
        ' The procedure name or ID is skipped unread, so this stub runs every RPC as if it were
        ' sp_executesql, while SQL Server runs the procedure the request names.
        r.ReadBytes(If(intNameLength = &HFFFF, 2, intNameLength * 2) + 2)
        Dim lstValues As New List(Of Object)
        Dim lstParams As New List(Of SqliteParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim strName As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            Dim objValue As Object = ReadValue(r)
            ' The first two values, the statement and the declaration list, are not bound. The
            ' declarations are never parsed, so a parameter's type comes only from how its value
            ' was sent.
            If lstValues.Count >= 2 Then lstParams.Add(New SqliteParameter(strName, objValue))
            lstValues.Add(objValue)
        End While
        Return Execute(pobjDb, CStr(lstValues(0)), lstParams, True)
    End Function

    ''' <summary>
    ''' Reads one parameter's TYPE_INFO and value.
    ''' </summary>
    Private Function ReadValue(r As BinaryReader) As Object
        Dim bytType As Byte = r.ReadByte()
        Select Case bytType
            Case &H26
                ' INTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return DBNull.Value
                    Case 1 : Return CLng(r.ReadByte())
                    Case 2 : Return CLng(r.ReadInt16())
                    Case 4 : Return CLng(r.ReadInt32())
                    Case Else : Return r.ReadInt64()
                End Select
            Case &HE7
                ' NVARCHAR: maximum length, collation, then the value's length and text.
                r.ReadBytes(7)
                Dim intLength As Integer = r.ReadUInt16()
                If intLength = &HFFFF Then Return DBNull.Value
                Return Encoding.Unicode.GetString(r.ReadBytes(intLength))
            Case Else
                ' This stub reads only INTN and NVARCHAR parameters, where SQL Server accepts
                ' every type. Any other type throws out of Rpc, outside Execute's handling, and
                ' Serve's catch then closes the connection.
                Throw New NotSupportedException("Parameter type not served: " & bytType)
        End Select
    End Function

    ''' <summary>
    ''' Runs the statement and answers with its rows (typed from the values) or its row count, or
    ''' with an ERROR token carrying the message when it fails.
    ''' </summary>
    Private Function Execute(pobjDb As SqliteConnection, pstrSql As String, plstParams As List(Of SqliteParameter), pblnRpc As Boolean) As Byte()
        Dim objOut As New MemoryStream
        Dim w As New BinaryWriter(objOut)
        Dim bytDone As Byte = If(pblnRpc, CByte(&HFF), CByte(&HFD))
        Try
            Using objCmd As New SqliteCommand(TranslateSql(pstrSql), pobjDb)
                objCmd.Parameters.AddRange(plstParams.ToArray)
                Using objReader As SqliteDataReader = objCmd.ExecuteReader()
                    If objReader.FieldCount = 0 Then
                        WriteDone(w, bytDone, &H10, &HC5, objReader.RecordsAffected)
                    Else
                        Dim lstRows As New List(Of Object())
                        While objReader.Read()
                            Dim objRow(objReader.FieldCount - 1) As Object
                            objReader.GetValues(objRow)
                            lstRows.Add(objRow)
                        End While
                        ' Column types are inferred from the returned values, not declared, and
                        ' integers always go out as 8-byte INTN. A client therefore sees Int64
                        ' where SQL Server would send Int32 for an int column. A column holding
                        ' only nulls, or any column with no rows, is sent as NVARCHAR.
                        Dim strKinds As String() = ColumnKinds(lstRows, objReader.FieldCount)
                        w.Write(CByte(&H81))
                        w.Write(CUShort(objReader.FieldCount))
                        For intCol As Integer = 0 To objReader.FieldCount - 1
                            w.Write(0)
                            w.Write(CUShort(1))
                            Select Case strKinds(intCol)
                                Case "int" : w.Write(New Byte() {&H26, 8})
                                Case "float" : w.Write(New Byte() {&H6D, 8})
                                Case "date" : w.Write(New Byte() {&H6F, 8})
                                Case Else : w.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
                            End Select
                            WriteBVarchar(w, objReader.GetName(intCol))
                        Next
                        For Each objRow As Object() In lstRows
                            w.Write(CByte(&HD1))
                            For intCol As Integer = 0 To objRow.Length - 1
                                WriteValue(w, strKinds(intCol), objRow(intCol))
                            Next
                        Next
                        WriteDone(w, bytDone, &H10, &HC1, lstRows.Count)
                    End If
                End Using
            End Using
        Catch ex As Exception
            objOut.SetLength(0)
            WriteToken(w, &HAA, Sub(t)
                                    ' Every failure goes out as error 50000 with state 1 and
                                    ' severity 16, while SQL Server sends the number, state and
                                    ' severity of the actual error.
                                    t.Write(50000)
                                    t.Write(New Byte() {1, 16})
                                    t.Write(CUShort(ex.Message.Length))
                                    t.Write(Encoding.Unicode.GetBytes(ex.Message))
                                    WriteBVarchar(t, "SqlServer stand-in")
                                    WriteBVarchar(t, "")
                                    t.Write(1)
                                End Sub)
            WriteDone(w, bytDone, &H2, 0, 0)
        End Try
        If pblnRpc Then
            w.Write(CByte(&H79))
            w.Write(0)
            WriteDone(w, &HFE, 0, &HE0, 0)
        End If
        Return objOut.ToArray
    End Function

    ''' <summary>
    ''' A column is int, float or date when all its values are of that kind (int and float mix to
    ''' float), and text otherwise.
    ''' </summary>
    Private Function ColumnKinds(plstRows As List(Of Object()), pintCount As Integer) As String()
        Dim strNumeric As String() = {"int", "float"}
        Dim strKinds(pintCount - 1) As String
        For Each objRow As Object() In plstRows
            For intCol As Integer = 0 To pintCount - 1
                Dim strKind As String
                Select Case Type.GetTypeCode(objRow(intCol).GetType)
                    Case TypeCode.DBNull : Continue For
                    Case TypeCode.Boolean, TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64 : strKind = "int"
                    Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : strKind = "float"
                    Case TypeCode.DateTime : strKind = "date"
                    Case Else : strKind = "text"
                End Select
                If strKinds(intCol) Is Nothing OrElse strKinds(intCol) = strKind Then
                    strKinds(intCol) = strKind
                ElseIf strNumeric.Contains(strKinds(intCol)) AndAlso strNumeric.Contains(strKind) Then
                    strKinds(intCol) = "float"
                Else
                    strKinds(intCol) = "text"
                End If
            Next
        Next
        Return strKinds
    End Function

    Private Sub WriteValue(w As BinaryWriter, pstrKind As String, pobjValue As Object)
        If pobjValue Is DBNull.Value Then
            If pstrKind = "text" OrElse pstrKind Is Nothing Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
            Return
        End If
        Select Case pstrKind
            Case "int"
                w.Write(CByte(8))
                w.Write(Convert.ToInt64(pobjValue))
            Case "float"
                w.Write(CByte(8))
                w.Write(Convert.ToDouble(pobjValue))
            Case "date"
                Dim dtValue As DateTime = CDate(pobjValue)
                w.Write(CByte(8))
                w.Write((dtValue.Date - New DateTime(1900, 1, 1)).Days)
                w.Write(CUInt(Math.Round(dtValue.TimeOfDay.TotalMilliseconds * 0.3)))
            Case Else
                Dim bytText As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(pobjValue, Globalization.CultureInfo.InvariantCulture))
                w.Write(CUShort(bytText.Length))
                w.Write(bytText)
        End Select
    End Sub

    ''' <summary>
    ''' Writes a token whose body is preceded by its length.
    ''' </summary>
    Private Sub WriteToken(w As BinaryWriter, pbytToken As Byte, pBody As Action(Of BinaryWriter))
        Dim objBody As New MemoryStream
        pBody(New BinaryWriter(objBody))
        w.Write(pbytToken)
        w.Write(CUShort(objBody.Length))
        w.Write(objBody.ToArray)
    End Sub

    Private Sub WriteDone(w As BinaryWriter, pbytToken As Byte, pintStatus As Integer, pintCommand As Integer, plngRows As Long)
        w.Write(pbytToken)
        w.Write(CUShort(pintStatus))
        w.Write(CUShort(pintCommand))
        w.Write(plngRows)
    End Sub

    Private Sub WriteBVarchar(w As BinaryWriter, pstrText As String)
        w.Write(CByte(pstrText.Length))
        w.Write(Encoding.Unicode.GetBytes(pstrText))
    End Sub
End Module

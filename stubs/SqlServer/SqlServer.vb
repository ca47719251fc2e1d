' Stand-in for Microsoft SQL Server, which is not on this machine. It listens on 127.0.0.1 (port 1433,
' or the first argument), speaks just enough of SQL Server's TDS protocol for Mono's
' System.Data.SqlClient (PRELOGIN without encryption, LOGIN7, SQL batches) and hands each batch to
' PostgreSQL through Npgsql, logged in with the client's own user, password and database. The
' PostgreSQL side (postgres.sql) and two rewrites below accept the T-SQL that the program sends.
' The second argument is the Npgsql connection string without the login (Host=localhost by default).
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Npgsql

Module SqlServer
    Private sPostgres As String = "Host=localhost"

    Sub Main(ByVal args As String())
        If args.Length > 1 Then sPostgres = args(1)
        Dim myListener As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 1433))
        myListener.Start()
        Do
            Dim myClient As TcpClient = myListener.AcceptTcpClient()
            Dim myThread As New Threading.Thread(Sub() Serve(myClient))
            myThread.IsBackground = True
            myThread.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal myClient As TcpClient)
        Using myClient
            Dim s As NetworkStream = myClient.GetStream()
            If ReadMessage(s) Is Nothing Then Return
            ' PRELOGIN answer: VERSION 16.0, ENCRYPTION 2 (not supported), so nothing is encrypted.
            Send(s, New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2})
            Dim login As Byte() = ReadMessage(s)
            If login Is Nothing Then Return
            ' LOGIN7 keeps the password with each byte's nibbles swapped and XORed with A5.
            For i As Integer = BitConverter.ToUInt16(login, 44) To BitConverter.ToUInt16(login, 44) + 2 * BitConverter.ToUInt16(login, 46) - 1
                login(i) = CByte(((login(i) Xor &HA5) << 4 Or (login(i) Xor &HA5) >> 4) And &HFF)
            Next
            Dim myBuilder As New NpgsqlConnectionStringBuilder(sPostgres) With {
                .Username = LoginField(login, 40), .Password = LoginField(login, 44), .Database = LoginField(login, 68)}
            Using myConnection As New NpgsqlConnection(myBuilder.ConnectionString)
                Dim w As New BinaryWriter(New MemoryStream)
                Try
                    myConnection.Open()
                Catch ex As Exception
                    WriteError(w, ex.Message)
                    Send(s, CType(w.BaseStream, MemoryStream).ToArray())
                    Return
                End Try
                ' LOGINACK: TDS 7.4, then DONE.
                Dim sName As Byte() = Encoding.Unicode.GetBytes("PostgreSQL")
                w.Write(CByte(&HAD)) : w.Write(CUShort(10 + sName.Length)) : w.Write(CByte(1))
                w.Write(New Byte() {&H74, 0, 0, 4, CByte(sName.Length \ 2)}) : w.Write(sName) : w.Write(New Byte() {16, 0, 0, 0})
                WriteDone(w, 0, 0)
                Send(s, CType(w.BaseStream, MemoryStream).ToArray())
                Do
                    Dim sBatch As Byte() = ReadMessage(s)
                    If sBatch Is Nothing Then Return
                    ' A SQL batch (type 1) starts with ALL_HEADERS, its length first.
                    Dim iHeaders As Integer = BitConverter.ToInt32(sBatch, 0)
                    Send(s, RunBatch(myConnection, Encoding.Unicode.GetString(sBatch, iHeaders, sBatch.Length - iHeaders)))
                Loop
            End Using
        End Using
    End Sub

    Private Function LoginField(ByVal login As Byte(), ByVal iPosition As Integer) As String
        Return Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, iPosition), 2 * BitConverter.ToUInt16(login, iPosition + 2))
    End Function

    Private Function RunBatch(ByVal myConnection As NpgsqlConnection, ByVal sSQL As String) As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        Try
            ' datediff(d, a, b): PostgreSQL's datediff takes the date part as text.
            sSQL = Regex.Replace(sSQL, "datediff\s*\(\s*(\w+)\s*,", "datediff('$1',", RegexOptions.IgnoreCase)
            ' IF [NOT] EXISTS(query) statement: the statement runs only when the condition holds.
            Dim myIf As Match = Regex.Match(sSQL, "^\s*if\s+(not\s+)?exists\s*(\((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!))\))(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If myIf.Success Then
                If CBool(New NpgsqlCommand("select exists" & myIf.Groups(2).Value, myConnection).ExecuteScalar()) = myIf.Groups(1).Success Then
                    WriteDone(w, 0, 0)
                    Return CType(w.BaseStream, MemoryStream).ToArray()
                End If
                sSQL = myIf.Groups(3).Value
            End If
            Using r As NpgsqlDataReader = New NpgsqlCommand(sSQL, myConnection).ExecuteReader()
                Dim iRows As Long = 0
                If r.FieldCount > 0 Then
                    ' COLMETADATA: each column as NVARCHAR, INTN, FLTN, DATETIMN or BITN.
                    w.Write(CByte(&H81)) : w.Write(CUShort(r.FieldCount))
                    For i As Integer = 0 To r.FieldCount - 1
                        w.Write(0UI) : w.Write(CUShort(1))
                        Dim iSize As Byte = TypeSize(r.GetFieldType(i))
                        If iSize = 0 Then
                            w.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
                        Else
                            w.Write(New Byte() {TypeCode(r.GetFieldType(i)), iSize})
                        End If
                        w.Write(CByte(r.GetName(i).Length)) : w.Write(Encoding.Unicode.GetBytes(r.GetName(i)))
                    Next
                    Do While r.Read()
                        iRows += 1
                        w.Write(CByte(&HD1))
                        For i As Integer = 0 To r.FieldCount - 1
                            WriteValue(w, r.GetFieldType(i), r.GetValue(i))
                        Next
                    Loop
                Else
                    iRows = Math.Max(r.RecordsAffected, 0)
                End If
                WriteDone(w, &H10, iRows)
            End Using
        Catch ex As Exception
            w = New BinaryWriter(New MemoryStream)
            WriteError(w, ex.Message)
        End Try
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    ''' <summary>The value's length in the row: 0 for text, which is sent as NVARCHAR.</summary>
    Private Function TypeSize(ByVal myType As Type) As Byte
        Select Case Type.GetTypeCode(myType)
            Case System.TypeCode.Boolean : Return 1
            Case System.TypeCode.Byte, System.TypeCode.Int16, System.TypeCode.Int32 : Return 4
            Case System.TypeCode.Int64, System.TypeCode.Single, System.TypeCode.Double, System.TypeCode.Decimal, System.TypeCode.DateTime : Return 8
        End Select
        Return 0
    End Function

    Private Function TypeCode(ByVal myType As Type) As Byte
        Select Case Type.GetTypeCode(myType)
            Case System.TypeCode.Boolean : Return &H68
            Case System.TypeCode.Single, System.TypeCode.Double, System.TypeCode.Decimal : Return &H6D
            Case System.TypeCode.DateTime : Return &H6F
        End Select
        Return &H26
    End Function

    Private Sub WriteValue(ByVal w As BinaryWriter, ByVal myType As Type, ByVal myValue As Object)
        Dim iSize As Byte = TypeSize(myType)
        If iSize = 0 Then
            If IsDBNull(myValue) Then
                w.Write(&HFFFFUS)
            Else
                Dim myText As Byte() = Encoding.Unicode.GetBytes(myValue.ToString())
                w.Write(CUShort(myText.Length)) : w.Write(myText)
            End If
            Return
        End If
        If IsDBNull(myValue) Then
            w.Write(CByte(0))
            Return
        End If
        w.Write(iSize)
        Select Case TypeCode(myType)
            Case &H68 : w.Write(CBool(myValue))
            Case &H6D : w.Write(CDbl(myValue))
            Case &H6F
                ' DATETIME: days since 1/1/1900, then the time in 1/300 seconds.
                Dim d As Date = CDate(myValue)
                w.Write(CInt((d.Date - #1/1/1900#).TotalDays)) : w.Write(CUInt(d.TimeOfDay.TotalMilliseconds * 0.3))
            Case Else
                If iSize = 4 Then w.Write(CInt(myValue)) Else w.Write(CLng(myValue))
        End Select
    End Sub

    ''' <summary>ERROR (class 16, which SqlClient throws as SqlException), then DONE with the error bit.</summary>
    Private Sub WriteError(ByVal w As BinaryWriter, ByVal sMessage As String)
        Dim myText As Byte() = Encoding.Unicode.GetBytes(sMessage)
        w.Write(CByte(&HAA)) : w.Write(CUShort(myText.Length + 14))
        w.Write(50000) : w.Write(New Byte() {1, 16}) : w.Write(CUShort(sMessage.Length)) : w.Write(myText)
        w.Write(New Byte() {0, 0}) : w.Write(0)
        WriteDone(w, 2, 0)
    End Sub

    Private Sub WriteDone(ByVal w As BinaryWriter, ByVal iStatus As UShort, ByVal iRows As Long)
        w.Write(CByte(&HFD)) : w.Write(iStatus) : w.Write(CUShort(&HC1)) : w.Write(iRows)
    End Sub

    ''' <summary>One whole message: its packets' bodies up to the one marked last; Nothing at the end.</summary>
    Private Function ReadMessage(ByVal s As Stream) As Byte()
        Dim myMessage As New MemoryStream, myHeader(7) As Byte
        Do
            If Not ReadFull(s, myHeader) Then Return Nothing
            Dim myBody(myHeader(2) * 256 + myHeader(3) - 9) As Byte
            If Not ReadFull(s, myBody) Then Return Nothing
            myMessage.Write(myBody, 0, myBody.Length)
        Loop Until (myHeader(1) And 1) = 1
        Return myMessage.ToArray()
    End Function

    Private Function ReadFull(ByVal s As Stream, ByVal myBuffer As Byte()) As Boolean
        Dim iRead As Integer = 0
        Do While iRead < myBuffer.Length
            Dim n As Integer = s.Read(myBuffer, iRead, myBuffer.Length - iRead)
            If n = 0 Then Return False
            iRead += n
        Loop
        Return True
    End Function

    ''' <summary>Sends a reply (type 4) in packets of at most 4096 bytes, the last one marked.</summary>
    Private Sub Send(ByVal s As Stream, ByVal myData As Byte())
        Dim iStart As Integer = 0
        Do
            Dim iLength As Integer = Math.Min(4088, myData.Length - iStart)
            Dim blnLast As Boolean = iStart + iLength = myData.Length
            s.Write(New Byte() {4, CByte(If(blnLast, 1, 0)), CByte((iLength + 8) >> 8), CByte((iLength + 8) And &HFF), 0, 0, 1, 0}, 0, 8)
            s.Write(myData, iStart, iLength)
            iStart += iLength
            If blnLast Then Return
        Loop
    End Sub
End Module

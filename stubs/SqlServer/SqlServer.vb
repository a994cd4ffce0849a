' STAND-IN for Microsoft SQL Server, which cannot be had on these machines. It is not the product:
' it speaks the small part of the TDS protocol that Mono's SqlClient uses (login without
' encryption, SQL batches, sp_executesql RPCs, rows, row counts and errors) and runs every
' statement on a SQLite database file through Mono.Data.Sqlite. The only change made to the
' statements is T-SQL's ISNULL(a,b), which becomes SQLite's IFNULL(a,b).
' Start: mono SqlServer.exe <port> <database file>; it listens on 127.0.0.1 only.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Mono.Data.Sqlite

Public Class SqlServer
    Private Const SERVER_NAME As String = "SqlServerStandIn"
    Private m_Listener As TcpListener
    Private m_DataBase As String

    ''' <summary>
    ''' Port 0 takes a free port, which Port tells once Start has run.
    ''' </summary>
    Sub New(ByVal nPort As Integer, ByVal sDataBase As String)
        m_Listener = New TcpListener(IPAddress.Loopback, nPort)
        m_DataBase = sDataBase
    End Sub

    ReadOnly Property Port() As Integer
        Get
            Port = CType(m_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Shared Sub Main(ByVal args() As String)
        Dim oServer As New SqlServer(CInt(args(0)), args(1))
        oServer.Start()
        Console.WriteLine(SERVER_NAME & " listening on 127.0.0.1," & oServer.Port & " with " & args(1))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Accepts connections on a background thread, each served on a thread of its own.
    ''' </summary>
    Sub Start()
        m_Listener.Start()
        Dim oAccept As New Thread(Sub()
                                      Do
                                          Dim oClient As TcpClient = m_Listener.AcceptTcpClient()
                                          Dim oServe As New Thread(Sub() Serve(oClient))
                                          oServe.IsBackground = True
                                          oServe.Start()
                                      Loop
                                  End Sub)
        oAccept.IsBackground = True
        oAccept.Start()
    End Sub

    Private Sub Serve(ByVal oClient As TcpClient)
        Using oDb As New SqliteConnection("Data Source=" & m_DataBase)
            oDb.Open()
            Dim oStream As NetworkStream = oClient.GetStream()
            Dim nType As Byte
            Dim aMsg() As Byte = ReadMessage(oStream, nType)
            While aMsg IsNot Nothing
                Dim oOut As New MemoryStream
                Dim w As New BinaryWriter(oOut)
                Select Case nType
                    Case &H12 'PRELOGIN: encryption not supported, so the client skips TLS
                        w.Write(New Byte() {0, 0, &HB, 0, 6, 1, 0, &H11, 0, 1, &HFF, &HC, 0, 7, &HD0, 0, 0, 2})
                    Case &H10 'LOGIN7: any login is accepted
                        w.Write(New Byte() {&HE3, 8, 0, 7, 5, 9, 4, &HD0, 0, &H34, 0})
                        w.Write(CByte(&HAD))
                        w.Write(CUShort(10 + SERVER_NAME.Length * 2))
                        w.Write(New Byte() {1, &H74, 0, 0, 4})
                        WriteBVarChar(w, SERVER_NAME)
                        w.Write(New Byte() {&HC, 0, 7, &HD0})
                        WriteDone(w, 0, 0)
                    Case &H1 'SQLBatch
                        Dim nSkip As Integer = BitConverter.ToInt32(aMsg, 0)
                        Execute(oDb, w, Encoding.Unicode.GetString(aMsg, nSkip, aMsg.Length - nSkip), New Dictionary(Of String, Object))
                    Case &H3 'RPC: sp_executesql
                        Dim oParams As New Dictionary(Of String, Object)
                        Dim sSQL As String = ReadRpc(aMsg, oParams)
                        Execute(oDb, w, sSQL, oParams)
                End Select
                Send(oStream, oOut.ToArray())
                aMsg = ReadMessage(oStream, nType)
            End While
        End Using
        oClient.Close()
    End Sub

    ''' <summary>
    ''' Joins the packets of one message. Gives Nothing when the client has closed.
    ''' </summary>
    Private Shared Function ReadMessage(ByVal oStream As Stream, ByRef nType As Byte) As Byte()
        Dim oMsg As New MemoryStream
        Dim aHeader(7) As Byte
        Do
            If Not ReadFull(oStream, aHeader) Then Return Nothing
            nType = aHeader(0)
            Dim aBody(aHeader(2) * 256 + aHeader(3) - 9) As Byte
            If Not ReadFull(oStream, aBody) Then Return Nothing
            oMsg.Write(aBody, 0, aBody.Length)
        Loop Until (aHeader(1) And 1) = 1
        Return oMsg.ToArray()
    End Function

    Private Shared Function ReadFull(ByVal oStream As Stream, ByVal aBuffer() As Byte) As Boolean
        Dim nPos As Integer = 0
        Dim nRead As Integer
        While nPos < aBuffer.Length
            Try
                nRead = oStream.Read(aBuffer, nPos, aBuffer.Length - nPos)
            Catch ex As IOException
                nRead = 0
            End Try
            If nRead = 0 Then Return False
            nPos += nRead
        End While
        Return True
    End Function

    Private Shared Sub Send(ByVal oStream As Stream, ByVal aData() As Byte)
        Dim nPos As Integer = 0
        Do
            Dim nLen As Integer = Math.Min(4000, aData.Length - nPos)
            Dim nStatus As Byte = If(nPos + nLen = aData.Length, CByte(1), CByte(0))
            oStream.Write(New Byte() {4, nStatus, CByte((nLen + 8) >> 8), CByte((nLen + 8) And 255), 0, 0, 1, 0}, 0, 8)
            oStream.Write(aData, nPos, nLen)
            nPos += nLen
        Loop While nPos < aData.Length
    End Sub

    ''' <summary>
    ''' Reads an sp_executesql call: gives the statement and puts the named parameters in oParams.
    ''' </summary>
    Private Shared Function ReadRpc(ByVal aMsg() As Byte, ByVal oParams As Dictionary(Of String, Object)) As String
        Dim r As New BinaryReader(New MemoryStream(aMsg))
        Dim oValues As New List(Of Object)
        r.BaseStream.Position = r.ReadUInt32()
        Dim nNameLen As Integer = r.ReadUInt16()
        r.ReadBytes(If(nNameLen = &HFFFF, 2, nNameLen * 2))
        r.ReadUInt16()
        While r.BaseStream.Position < aMsg.Length
            Dim sName As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            Dim oValue As Object = DBNull.Value
            r.ReadByte()
            Select Case r.ReadByte()
                Case &HE7 'NVARCHAR
                    r.ReadBytes(7)
                    Dim nLen As Integer = r.ReadUInt16()
                    If nLen <> &HFFFF Then oValue = Encoding.Unicode.GetString(r.ReadBytes(nLen))
                Case &H63 'NTEXT
                    r.ReadBytes(9)
                    oValue = Encoding.Unicode.GetString(r.ReadBytes(r.ReadInt32()))
                Case &H26 'INTN
                    r.ReadByte()
                    Select Case r.ReadByte()
                        Case 1 : oValue = r.ReadByte()
                        Case 2 : oValue = r.ReadInt16()
                        Case 4 : oValue = r.ReadInt32()
                        Case 8 : oValue = r.ReadInt64()
                    End Select
                Case Else
                    Throw New NotSupportedException("Parameter type not handled by the stand-in")
            End Select
            If sName = "" Then oValues.Add(oValue) Else oParams(sName) = oValue
        End While
        Return CStr(oValues(0))
    End Function

    ''' <summary>
    ''' Runs sSQL on SQLite and writes its result sets and row count, or the error, as TDS tokens.
    ''' </summary>
    Private Shared Sub Execute(ByVal oDb As SqliteConnection, ByVal w As BinaryWriter, ByVal sSQL As String, ByVal oParams As Dictionary(Of String, Object))
        sSQL = Regex.Replace(sSQL, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        Try
            Using oCmd As New SqliteCommand(sSQL, oDb)
                For Each oParam As KeyValuePair(Of String, Object) In oParams
                    oCmd.Parameters.AddWithValue(oParam.Key, oParam.Value)
                Next
                Using oReader As SqliteDataReader = oCmd.ExecuteReader()
                    Do
                        If oReader.FieldCount > 0 Then WriteResult(w, oReader)
                    Loop While oReader.NextResult()
                    Dim nCount As Integer = oReader.RecordsAffected
                    WriteDone(w, If(nCount >= 0, &H10, 0), Math.Max(nCount, 0))
                End Using
            End Using
        Catch ex As Exception
            w.BaseStream.SetLength(0)
            Dim aMessage() As Byte = Encoding.Unicode.GetBytes(ex.Message)
            w.Write(CByte(&HAA))
            w.Write(CUShort(14 + aMessage.Length + SERVER_NAME.Length * 2))
            w.Write(50000)
            w.Write(New Byte() {1, 16})
            w.Write(CUShort(ex.Message.Length))
            w.Write(aMessage)
            WriteBVarChar(w, SERVER_NAME)
            WriteBVarChar(w, "")
            w.Write(1UI)
            WriteDone(w, 2, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one result set. A column is typed from all its values: integers as INTN, any real
    ''' number among numbers as FLTN, anything else (text, or only nulls) as NVARCHAR.
    ''' </summary>
    Private Shared Sub WriteResult(ByVal w As BinaryWriter, ByVal oReader As SqliteDataReader)
        Dim nCols As Integer = oReader.FieldCount
        Dim aKind(nCols - 1) As Integer
        Dim oRows As New List(Of Object())
        While oReader.Read()
            Dim aRow(nCols - 1) As Object
            oReader.GetValues(aRow)
            oRows.Add(aRow)
            For i As Integer = 0 To nCols - 1
                aKind(i) = Math.Max(aKind(i), KindOf(aRow(i)))
            Next
        End While
        w.Write(CByte(&H81))
        w.Write(CUShort(nCols))
        For i As Integer = 0 To nCols - 1
            w.Write(0UI)
            w.Write(CUShort(1))
            Select Case aKind(i)
                Case 1 : w.Write(New Byte() {&H26, 8})
                Case 2 : w.Write(New Byte() {&H6D, 8})
                Case Else : w.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
            End Select
            WriteBVarChar(w, oReader.GetName(i))
        Next
        For Each aRow As Object() In oRows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To nCols - 1
                Dim oValue As Object = aRow(i)
                If (aKind(i) = 1 OrElse aKind(i) = 2) AndAlso oValue Is DBNull.Value Then
                    w.Write(CByte(0))
                ElseIf aKind(i) = 1 Then
                    w.Write(CByte(8))
                    w.Write(Convert.ToInt64(oValue))
                ElseIf aKind(i) = 2 Then
                    w.Write(CByte(8))
                    w.Write(Convert.ToDouble(oValue))
                ElseIf oValue Is DBNull.Value Then
                    w.Write(UShort.MaxValue)
                Else
                    Dim aText() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(aText.Length))
                    w.Write(aText)
                End If
            Next
        Next
        WriteDone(w, &H11, oRows.Count)
    End Sub

    ''' <summary>
    ''' 0 for a null, 1 for an integer, 2 for a real number, 3 for anything else.
    ''' </summary>
    Private Shared Function KindOf(ByVal oValue As Object) As Integer
        Select Case Type.GetTypeCode(oValue.GetType())
            Case TypeCode.DBNull : Return 0
            Case TypeCode.Boolean, TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16,
                 TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : Return 1
            Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return 2
            Case Else : Return 3
        End Select
    End Function

    Private Shared Sub WriteBVarChar(ByVal w As BinaryWriter, ByVal sText As String)
        w.Write(CByte(sText.Length))
        w.Write(Encoding.Unicode.GetBytes(sText))
    End Sub

    Private Shared Sub WriteDone(ByVal w As BinaryWriter, ByVal nStatus As Integer, ByVal nCount As Long)
        w.Write(CByte(&HFD))
        w.Write(CUShort(nStatus))
        w.Write(CUShort(0))
        w.Write(nCount)
    End Sub
End Class

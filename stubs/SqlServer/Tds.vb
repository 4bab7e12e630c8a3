' Stand-in for Microsoft SQL Server: the TDS 7.x wire protocol (packets, tokens, data types) spoken with System.Data.SqlClient.
Public Class TdsType
    Public Code As Byte, Len As Integer, Prec As Byte, Scale As Byte, Coll As Byte()
    Public Shared ReadOnly DefColl As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Public Shared ReadOnly Latin As Encoding = Encoding.GetEncoding(1252)

    Public Sub New(code As Byte, Optional len As Integer = 0, Optional prec As Byte = 0, Optional scale As Byte = 0)
        Me.Code = code : Me.Len = len : Me.Prec = prec : Me.Scale = scale : Coll = DefColl
    End Sub

    Public ReadOnly Property IsPlp As Boolean
        Get
            Return Code = &HF1 OrElse Len = &HFFFF AndAlso (Code = &HE7 OrElse Code = &HA7 OrElse Code = &HA5 OrElse Code = &HEF OrElse Code = &HAF OrElse Code = &HAD)
        End Get
    End Property

    ' PostgreSQL type of a parameter sent with this TDS type
    Public Function PgType() As String
        Select Case Code
            Case &H26 : Return If(Len = 8, "bigint", If(Len = 4, "integer", "smallint"))
            Case &H38 : Return "integer"
            Case &H7F : Return "bigint"
            Case &H34, &H30 : Return "smallint"
            Case &H68, &H32 : Return "boolean"
            Case &H6A, &H6C : Return $"numeric({Prec},{Scale})"
            Case &H6E, &H3C, &H7A : Return "numeric(19,4)"
            Case &H6D : Return If(Len = 4, "real", "double precision")
            Case &H3E : Return "double precision"
            Case &H3B : Return "real"
            Case &H6F, &H3D, &H3A, &H2A, &H28 : Return "timestamp(3)"
            Case &HA5, &HAD, &H22 : Return "bytea"
            Case &H24 : Return "uuid"
            Case Else : Return "text"
        End Select
    End Function

    Public Shared Function Read(r As BinaryReader) As TdsType
        Dim t As New TdsType(r.ReadByte())
        Select Case t.Code
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : t.Len = r.ReadByte()
            Case &H6A, &H6C : t.Len = r.ReadByte() : t.Prec = r.ReadByte() : t.Scale = r.ReadByte()
            Case &HE7, &HA7, &HEF, &HAF : t.Len = r.ReadUInt16() : t.Coll = r.ReadBytes(5)
            Case &HA5, &HAD : t.Len = r.ReadUInt16()
            Case &H63, &H23 : t.Len = r.ReadInt32() : t.Coll = r.ReadBytes(5)
            Case &H22 : t.Len = r.ReadInt32()
            Case &H29, &H2A, &H2B : t.Scale = r.ReadByte()
            Case &H38 : t.Len = 4
            Case &H7F, &H3E, &H3D, &H3C : t.Len = 8
            Case &H34 : t.Len = 2
            Case &H30, &H32 : t.Len = 1
            Case &H3B, &H3A, &H7A : t.Len = 4
            Case &H28 : t.Len = 3
            Case Else : Throw New Exception("TDS type not supported: " & t.Code)
        End Select
        Return t
    End Function

    Public Sub WriteInfo(w As BinaryWriter)
        w.Write(Code)
        Select Case Code
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : w.Write(CByte(Len))
            ' The decimal length byte is always 17 here, and WriteValue always sends a 16-byte
            ' magnitude after the sign, whereas SQL Server sizes both by precision (5, 9, 13 or 17
            ' bytes).
            Case &H6A, &H6C : w.Write(CByte(17)) : w.Write(Prec) : w.Write(Scale)
            Case &HE7, &HA7, &HEF, &HAF : w.Write(CUShort(Len)) : w.Write(Coll)
            Case &HA5, &HAD : w.Write(CUShort(Len))
            Case &HF1 : w.Write(CByte(0))
            Case Else : Throw New Exception("TDS type not writable: " & Code)
        End Select
    End Sub

    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        Dim total = r.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Exit Do
            ms.Write(r.ReadBytes(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function

    Public Function ReadValue(r As BinaryReader) As Object
        Dim b As Byte()
        Select Case Code
            Case &H38 : Return r.ReadInt32()
            Case &H7F : Return r.ReadInt64()
            Case &H34 : Return r.ReadInt16()
            Case &H30 : Return CShort(r.ReadByte())
            Case &H32 : Return r.ReadByte() <> 0
            Case &H3E : Return r.ReadDouble()
            Case &H3B : Return r.ReadSingle()
            Case &H3D, &H3A, &H3C, &H7A, &H28 : Return FixedValue(Len, r)
            ' Time-type values throw in this stub, although Read accepts their type codes; SQL
            ' Server reads and sends them.
            Case &H29, &H2B : Throw New Exception("TDS time types not supported")
        End Select
        If IsPlp Then
            b = ReadPlp(r)
        ElseIf Code = &H63 OrElse Code = &H23 OrElse Code = &H22 Then
            Dim n = r.ReadInt32()
            If n = -1 Then Return DBNull.Value
            b = r.ReadBytes(n)
        ElseIf Code = &HE7 OrElse Code = &HA7 OrElse Code = &HEF OrElse Code = &HAF OrElse Code = &HA5 OrElse Code = &HAD Then
            Dim n = r.ReadUInt16()
            If n = &HFFFF Then Return DBNull.Value
            b = r.ReadBytes(n)
        Else
            Dim n = r.ReadByte()
            If n = 0 Then Return DBNull.Value
            b = r.ReadBytes(n)
        End If
        If b Is Nothing Then Return DBNull.Value
        Select Case Code
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(b)
            ' Narrow strings are decoded with code page 1252 whatever collation bytes the type
            ' carries, and WriteValue encodes them the same way; SQL Server uses the code page of
            ' the column's collation.
            Case &HA7, &HAF, &H23 : Return Latin.GetString(b)
            Case &HA5, &HAD, &H22 : Return b
            Case &H24 : Return New Guid(b)
            Case &H6A, &H6C
                Dim mag As New Numerics.BigInteger(b.Skip(1).Concat({CByte(0)}).ToArray())
                Dim d = CDec(mag.ToString()) / CDec(Math.Pow(10, Scale))
                Return If(b(0) = 0, -d, d)
            Case &H2A
                Dim tb(7) As Byte : Array.Copy(b, 0, tb, 0, b.Length - 3)
                Dim ticks = BitConverter.ToInt64(tb, 0) * CLng(Math.Pow(10, 7 - Scale))
                Dim days = b(b.Length - 3) Or (CInt(b(b.Length - 2)) << 8) Or (CInt(b(b.Length - 1)) << 16)
                Return New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks)
            Case Else
                Return FixedValue(b.Length, New BinaryReader(New MemoryStream(b)))
        End Select
    End Function

    Private Function FixedValue(n As Integer, r As BinaryReader) As Object
        Select Case Code
            Case &H26 : Return If(n = 1, CObj(CShort(r.ReadByte())), If(n = 2, CObj(r.ReadInt16()), If(n = 4, CObj(r.ReadInt32()), r.ReadInt64())))
            Case &H68 : Return r.ReadByte() <> 0
            Case &H6D : Return If(n = 4, CObj(CDbl(r.ReadSingle())), r.ReadDouble())
            Case &H6E, &H3C, &H7A
                If n = 4 Then Return CDec(r.ReadInt32()) / 10000D
                Dim hi = CLng(r.ReadInt32()), lo = CLng(r.ReadUInt32())
                Return CDec((hi << 32) Or lo) / 10000D
            Case &H28
                Dim d = r.ReadBytes(3)
                Return New DateTime(1, 1, 1).AddDays(d(0) Or (CInt(d(1)) << 8) Or (CInt(d(2)) << 16))
            Case Else
                If n = 4 Then
                    Dim days = r.ReadUInt16(), mins = r.ReadUInt16()
                    Return New DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins)
                End If
                Dim dd = r.ReadInt32(), tk = r.ReadUInt32()
                Return New DateTime(1900, 1, 1).AddDays(dd).AddMilliseconds(Math.Round(tk * 10 / 3.0))
        End Select
    End Function

    ' writes a value in this type (converting it when needed)
    Public Sub WriteValue(w As BinaryWriter, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case Code
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24, &H6A, &H6C
                If isNull Then w.Write(CByte(0)) : Return
        End Select
        Select Case Code
            Case &H26
                w.Write(CByte(Len))
                Select Case Len
                    Case 1 : w.Write(CByte(Convert.ToInt64(v)))
                    Case 2 : w.Write(Convert.ToInt16(v))
                    Case 4 : w.Write(Convert.ToInt32(v))
                    Case Else : w.Write(Convert.ToInt64(v))
                End Select
            Case &H68 : w.Write(CByte(1)) : w.Write(CByte(If(ToBool(v), 1, 0)))
            Case &H6D
                w.Write(CByte(Len))
                If Len = 4 Then w.Write(Convert.ToSingle(v)) Else w.Write(Convert.ToDouble(v))
            Case &H6E
                Dim m = CLng(Math.Round(Convert.ToDecimal(v) * 10000D))
                If Len = 4 Then
                    w.Write(CByte(4)) : w.Write(CInt(m))
                Else
                    w.Write(CByte(8)) : w.Write(CInt(m >> 32)) : w.Write(CUInt(m And &HFFFFFFFFL))
                End If
            Case &H6F
                Dim d = Convert.ToDateTime(v), b = New DateTime(1900, 1, 1)
                Dim days = CInt(Math.Floor((d.Date - b).TotalDays))
                w.Write(CByte(8)) : w.Write(days) : w.Write(CUInt(Math.Round((d - d.Date).TotalMilliseconds * 0.3)))
            Case &H6A, &H6C
                Dim d = Math.Round(Convert.ToDecimal(v), Scale)
                Dim mag = Numerics.BigInteger.Parse(Math.Abs(d * CDec(Math.Pow(10, Scale))).ToString("0", Globalization.CultureInfo.InvariantCulture))
                Dim mb = mag.ToByteArray()
                w.Write(CByte(17)) : w.Write(CByte(If(d < 0, 0, 1)))
                Dim full(15) As Byte : Array.Copy(mb, full, Math.Min(16, mb.Length)) : w.Write(full)
            Case &H24 : w.Write(CByte(16)) : w.Write(If(TypeOf v Is Guid, DirectCast(v, Guid), New Guid(v.ToString())).ToByteArray())
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD, &HF1
                Dim b As Byte() = Nothing
                If Not isNull Then
                    If Code = &HA5 OrElse Code = &HAD Then
                        b = If(TypeOf v Is Byte(), DirectCast(v, Byte()), Encoding.UTF8.GetBytes(v.ToString()))
                    Else
                        Dim s = ToText(v)
                        b = If(Code = &HE7 OrElse Code = &HEF OrElse Code = &HF1, Encoding.Unicode.GetBytes(s), Latin.GetBytes(s))
                    End If
                    If Not IsPlp AndAlso b.Length > Len Then b = b.Take(Len).ToArray()
                End If
                If IsPlp Then
                    If b Is Nothing Then w.Write(&HFFFFFFFFFFFFFFFFUL) : Return
                    w.Write(CULng(b.Length))
                    If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                    w.Write(0)
                ElseIf b Is Nothing Then
                    w.Write(CUShort(&HFFFF))
                Else
                    w.Write(CUShort(b.Length)) : w.Write(b)
                End If
        End Select
    End Sub

    Public Shared Function ToBool(v As Object) As Boolean
        If TypeOf v Is Boolean Then Return CBool(v)
        If TypeOf v Is String Then Return v.ToString().Trim() = "1" OrElse v.ToString().Trim().ToLower() = "true"
        Return Convert.ToDecimal(v) <> 0
    End Function

    Public Shared Function ToText(v As Object) As String
        ' Dates become day/month/year text here, whereas SQL Server's default conversion of a
        ' datetime to a string uses the month-name style (mon dd yyyy hh:miAM).
        If TypeOf v Is DateTime Then Return DirectCast(v, DateTime).ToString("dd/MM/yyyy HH:mm:ss")
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
        Return v.ToString()
    End Function
End Class

Public Class TdsColumn
    Public Name As String, Type As TdsType
    Public Sub New(name As String, type As TdsType)
        Me.Name = name : Me.Type = type
    End Sub
End Class

' a TDS connection: packet framing and the tokens the server sends
Public Class TdsStream
    Public ReadOnly Net As Stream
    Public PacketSize As Integer = 4096
    Public ReadOnly Buf As New MemoryStream()
    Public ReadOnly W As BinaryWriter
    Public LastStatus As Byte

    Public Sub New(s As Stream)
        Net = s : W = New BinaryWriter(Buf, Encoding.Unicode)
    End Sub

    Private Sub ReadFull(b As Byte(), n As Integer)
        Dim o = 0
        While o < n
            Dim k = Net.Read(b, o, n - o)
            If k <= 0 Then Throw New EndOfStreamException()
            o += k
        End While
    End Sub

    ' reads one packet: returns its type, appends its payload
    Public Function ReadPacket(ms As MemoryStream, ByRef eom As Boolean) As Byte
        Dim h(7) As Byte : ReadFull(h, 8)
        Dim n = (CInt(h(2)) << 8 Or h(3)) - 8
        Dim p(n - 1) As Byte : If n > 0 Then ReadFull(p, n)
        ms.Write(p, 0, n)
        LastStatus = h(1) : eom = (h(1) And 1) = 1
        Return h(0)
    End Function

    Public Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream(), eom = False
        type = ReadPacket(ms, eom) : status = LastStatus
        While Not eom
            ReadPacket(ms, eom)
        End While
        Return ms.ToArray()
    End Function

    ' sends what was written to the buffer as one message of the given type
    Public Sub Flush(Optional type As Byte = 4)
        Dim data = Buf.ToArray() : Buf.SetLength(0)
        Dim max = PacketSize - 8, o = 0, id As Byte = 1
        Do
            Dim n = Math.Min(max, data.Length - o)
            Dim last = o + n >= data.Length
            Dim p(n + 7) As Byte
            ' Bytes 4 and 5 of each packet header stay zero in this stub; SQL Server fills them
            ' with the session's SPID.
            p(0) = type : p(1) = If(last, 1, 0) : p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And 255) : p(6) = id
            Array.Copy(data, o, p, 8, n)
            Net.Write(p, 0, p.Length)
            o += n : id = CByte((id + 1) Mod 256)
            If last Then Exit Do
        Loop
        Net.Flush()
    End Sub

    Public Sub BVarChar(s As String)
        s = If(s, "") : If s.Length > 255 Then s = s.Substring(0, 255)
        W.Write(CByte(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarChar(s As String)
        s = If(s, "") : If s.Length > 32000 Then s = s.Substring(0, 32000)
        W.Write(CUShort(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ' token with a 2-byte length prefix
    Private Sub LenToken(tok As Byte, body As Action)
        W.Write(tok)
        Dim p = Buf.Position
        W.Write(CUShort(0))
        body()
        Dim e = Buf.Position
        Buf.Position = p : W.Write(CUShort(e - p - 2)) : Buf.Position = e
    End Sub

    Public Sub EnvChange(type As Byte, newV As String, oldV As String)
        LenToken(&HE3, Sub()
                           W.Write(type) : BVarChar(newV) : BVarChar(oldV)
                       End Sub)
    End Sub

    Public Sub EnvChangeBytes(type As Byte, newV As Byte(), oldV As Byte())
        LenToken(&HE3, Sub()
                           W.Write(type)
                           W.Write(CByte(newV.Length)) : W.Write(newV)
                           W.Write(CByte(oldV.Length)) : W.Write(oldV)
                       End Sub)
    End Sub

    Public Sub LoginAck(tdsVersion As Byte())
        LenToken(&HAD, Sub()
                           W.Write(CByte(1)) : W.Write(tdsVersion)
                           ' The server version in the login acknowledgement is a fixed value
                           ' here, where SQL Server reports its own build.
                           BVarChar("Microsoft SQL Server") : W.Write(New Byte() {11, 0, &H1B, &H59})
                       End Sub)
    End Sub

    Public Sub Message(isError As Boolean, number As Integer, cls As Integer, text As String, Optional proc As String = "", Optional line As Integer = 1)
        LenToken(If(isError, &HAA, &HAB), Sub()
                                              W.Write(number) : W.Write(CByte(1)) : W.Write(CByte(cls))
                                              ' The state byte is always 1 and the server name is
                                              ' this machine's name; SQL Server sends each error's
                                              ' own state and its configured server name.
                                              UsVarChar(text) : BVarChar(Environment.MachineName) : BVarChar(proc) : W.Write(line)
                                          End Sub)
    End Sub

    Public Const DoneMore = &H1, DoneError = &H2, DoneCount = &H10, DoneAttn = &H20

    Public Sub Done(tok As Byte, status As Integer, curCmd As Integer, count As Long)
        W.Write(tok) : W.Write(CUShort(status)) : W.Write(CUShort(curCmd)) : W.Write(count)
    End Sub

    Public Sub ColMetadata(cols As IList(Of TdsColumn))
        W.Write(CByte(&H81)) : W.Write(CUShort(cols.Count))
        For Each c In cols
            ' Every column gets user type 0 and the same flags whatever its nullability or
            ' identity; SQL Server reports each column's own flags.
            W.Write(0) : W.Write(CUShort(&H9)) : c.Type.WriteInfo(W) : BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(cols As IList(Of TdsColumn), vals As Object())
        W.Write(CByte(&HD1))
        For i = 0 To cols.Count - 1
            cols(i).Type.WriteValue(W, vals(i))
        Next
    End Sub

    Public Sub ReturnStatus(v As Integer)
        W.Write(CByte(&H79)) : W.Write(v)
    End Sub

    Public Sub ReturnValue(ordinal As Integer, name As String, t As TdsType, v As Object)
        W.Write(CByte(&HAC)) : W.Write(CUShort(ordinal)) : BVarChar(name) : W.Write(CByte(1)) : W.Write(0) : W.Write(CUShort(9))
        t.WriteInfo(W) : t.WriteValue(W, v)
    End Sub
End Class

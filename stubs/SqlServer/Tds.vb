' Stand-in for Microsoft SQL Server (NOT the real product), written for this project's tests.
' This file: MS-TDS encoding - the response token writer, the request reader (RPC parameter
' values) and the mapping of SQLite result columns to TDS column types.
Option Strict Off
Option Infer On

Imports System.Globalization
Imports System.IO

Namespace SqlStandIn

    ''' <summary>
    ''' Writes TDS response tokens, reads RPC parameter values and maps SQLite result columns onto
    ''' TDS column types, imitating what SQL Server sends and accepts. TdsOut buffers tokens and
    ''' holds back each DONE token, so that only the last one of a reply goes out without DONE_MORE;
    ''' callers end a reply with FinishBatch, FinishRpc or Fail. BuildColumns picks a ColumnOut for
    ''' each result column, from its declared type or else from its values, and converts the rows in
    ''' place. ResultSet then encodes those rows.
    ''' </summary>
    Public Enum CK
        Int
        Bit
        Float
        Dec
        Text
        DateTime
        Binary
    End Enum

    Public Class ColumnOut
        Public Name As String
        Public Kind As CK
        Public Size As Integer = 4      ' Int: 1/2/4/8, Float: 4/8, Text/Binary: -1 = MAX
        Public Prec As Integer = 18
        Public Scale As Integer
    End Class

    ''' <summary>Browse-mode facts of a one-table SELECT: its table, and per result column whether it
    ''' is a column of that table, part of its primary key, or its identity.</summary>
    Public Class BrowseInfo
        Public Table As String
        Public InTable As Boolean(), Key As Boolean(), Identity As Boolean()
    End Class

    ''' <summary>Builds a TDS token stream (the payload of a tabular-result message).</summary>
    Public Class TdsOut
        Public Const T_DONE As Integer = &HFD, T_DONEPROC As Integer = &HFE, T_DONEINPROC As Integer = &HFF
        Public Const ST_MORE As Integer = 1, ST_ERROR As Integer = 2, ST_COUNT As Integer = &H10, ST_ATTN As Integer = &H20
        ' SQL_Latin1_General_CP1_CI_AS
        Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

        Private ReadOnly ms As New MemoryStream
        Private pendType As Integer = -1, pendStatus As Integer, pendCmd As Integer, pendCount As Long

        Public Sub B(v As Integer)
            ms.WriteByte(CByte(v And &HFF))
        End Sub
        Public Sub U16(v As Integer)
            B(v) : B(v >> 8)
        End Sub
        Public Sub I32(v As Integer)
            Bytes(BitConverter.GetBytes(v))
        End Sub
        Public Sub I64(v As Long)
            Bytes(BitConverter.GetBytes(v))
        End Sub
        Public Sub Bytes(b As Byte())
            ms.Write(b, 0, b.Length)
        End Sub
        Public Sub BVar(s As String)
            If s.Length > 255 Then s = s.Substring(0, 255)
            B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
        End Sub
        Public Sub UsVar(s As String)
            U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
        End Sub
        Public Function ToArray() As Byte()
            Return ms.ToArray()
        End Function

        Private Sub LengthToken(tokenType As Integer, body As TdsOut)
            Flush(True)
            Dim b = body.ToArray()
            Me.B(tokenType) : U16(b.Length) : Bytes(b)
        End Sub

        ' ---- DONE handling: the last DONE of a reply must not carry DONE_MORE, all others must.
        Private Sub Flush(more As Boolean)
            If pendType < 0 Then Return
            B(pendType) : U16(pendStatus Or If(more, ST_MORE, 0)) : U16(pendCmd) : I64(pendCount)
            pendType = -1
        End Sub

        Public Sub Done(tokenType As Integer, status As Integer, curCmd As Integer, count As Long)
            Flush(True)
            pendType = tokenType : pendStatus = status : pendCmd = curCmd : pendCount = count
        End Sub

        Public Sub FinishBatch()
            If pendType = T_DONE Then Flush(False) : Return
            Flush(True)
            Done(T_DONE, 0, 0, 0) : Flush(False)
        End Sub

        Public Sub FinishRpc()
            If pendType = T_DONEPROC Then Flush(False) : Return
            Flush(True)
            Done(T_DONEPROC, 0, 0, 0) : Flush(False)
        End Sub

        Public Sub Fail(tokenType As Integer)
            Flush(True)
            Done(tokenType, ST_ERROR, 0, 0) : Flush(False)
        End Sub

        ' ---- tokens
        Public Sub ReturnStatus(v As Integer)
            Flush(True) : B(&H79) : I32(v)
        End Sub

        Public Sub ErrorToken(number As Integer, message As String, Optional cls As Integer = 16, Optional proc As String = "")
            Dim t As New TdsOut
            t.I32(number) : t.B(1) : t.B(cls) : t.UsVar(message) : t.BVar("SQLSTANDIN") : t.BVar(If(proc, "")) : t.I32(1)
            LengthToken(If(cls > 10, &HAA, &HAB), t)
        End Sub

        Public Sub EnvChangeText(type As Integer, newValue As String, oldValue As String)
            Dim t As New TdsOut
            t.B(type) : t.BVar(newValue) : t.BVar(oldValue)
            LengthToken(&HE3, t)
        End Sub

        Public Sub EnvChangeCollation()
            Dim t As New TdsOut
            t.B(7) : t.B(5) : t.Bytes(Collation) : t.B(0)
            LengthToken(&HE3, t)
        End Sub

        Public Sub LoginAck()
            Dim t As New TdsOut
            t.B(1) : t.Bytes({&H74, 0, 0, 4}) : t.BVar("Microsoft SQL Server") : t.Bytes({15, 0, 7, &HD0})
            LengthToken(&HAD, t)
        End Sub

        Public Sub ResultSet(cols As List(Of ColumnOut), rows As List(Of Object()), Optional browse As BrowseInfo = Nothing)
            Flush(True)
            B(&H81) : U16(cols.Count)
            For Each c In cols
                ' user type; flags: nullable, updateability unknown (an identity column: identity, read-only)
                I32(0) : U16(If(browse IsNot Nothing AndAlso browse.Identity(cols.IndexOf(c)), &H10, &H9))
                Select Case c.Kind
                    Case CK.Int : B(&H26) : B(c.Size)
                    Case CK.Bit : B(&H68) : B(1)
                    Case CK.Float : B(&H6D) : B(c.Size)
                    Case CK.Dec : B(&H6A) : B(17) : B(c.Prec) : B(c.Scale)
                    Case CK.DateTime : B(&H6F) : B(8)
                    ' Non-MAX text columns always report a maximum of 8000 bytes, unlike SQL
                    ' Server, which sends the column's declared length.
                    Case CK.Text : B(&HE7) : U16(If(c.Size < 0, &HFFFF, 8000)) : Bytes(Collation)
                    Case CK.Binary : B(&HA5) : U16(If(c.Size < 0, &HFFFF, 8000))
                End Select
                BVar(If(c.Name, ""))
            Next
            If browse IsNot Nothing Then ' browse mode (SET NO_BROWSETABLE ON): TABNAME, then COLINFO
                B(&HA4) : U16(3 + 2 * browse.Table.Length) : B(1) : UsVar(browse.Table)
                B(&HA5) : U16(3 * cols.Count)
                For k = 0 To cols.Count - 1
                    B(k + 1) : B(If(browse.InTable(k), 1, 0)) : B(If(browse.InTable(k), If(browse.Key(k), &H8, 0), &H4))
                Next
            End If
            For Each r In rows
                B(&HD1)
                For k = 0 To cols.Count - 1
                    WriteValue(cols(k), r(k))
                Next
            Next
        End Sub

        Private Sub WriteValue(c As ColumnOut, v As Object)
            If v Is Nothing Then
                Select Case c.Kind
                    Case CK.Text, CK.Binary
                        If c.Size < 0 Then I64(-1) Else U16(&HFFFF)
                    Case Else : B(0)
                End Select
                Return
            End If
            Select Case c.Kind
                Case CK.Int
                    B(c.Size)
                    Dim l = CLng(v)
                    Select Case c.Size
                        Case 1 : B(CInt(l))
                        Case 2 : U16(CInt(l))
                        Case 4 : I32(CInt(l))
                        Case Else : I64(l)
                    End Select
                Case CK.Bit : B(1) : B(If(CBool(v), 1, 0))
                Case CK.Float
                    B(c.Size)
                    If c.Size = 4 Then Bytes(BitConverter.GetBytes(CSng(v))) Else Bytes(BitConverter.GetBytes(CDbl(v)))
                Case CK.Dec
                    Dim d = Decimal.Round(CDec(v), c.Scale)
                    Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * Pow10(c.Scale)))
                    B(17) : B(If(d < 0, 0, 1)) : I32(bits(0)) : I32(bits(1)) : I32(bits(2)) : I32(0)
                Case CK.DateTime
                    Dim dt = CDate(v)
                    Dim days = (dt.Date - New Date(1900, 1, 1)).Days
                    Dim t300 = CLng(Math.Round(dt.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                    If t300 >= 25920000 Then days += 1 : t300 = 0
                    B(8) : I32(days) : I32(CInt(t300))
                Case CK.Text, CK.Binary
                    Dim b = If(c.Kind = CK.Text, Encoding.Unicode.GetBytes(CStr(v)), CType(v, Byte()))
                    If c.Size < 0 Then
                        I64(b.Length)
                        If b.Length > 0 Then I32(b.Length) : Bytes(b)
                        I32(0)
                    Else
                        U16(b.Length) : Bytes(b)
                    End If
            End Select
        End Sub

        Private Shared Function Pow10(n As Integer) As Decimal
            Dim r = 1D
            For i = 1 To n : r *= 10D : Next
            Return r
        End Function
    End Class

    ''' <summary>Reads a request payload (LOGIN7 fields, SQLBatch text, RPC parameters).</summary>
    Public Class TdsIn
        Private ReadOnly b As Byte()
        Public Pos As Integer

        Public Sub New(data As Byte())
            b = data
        End Sub
        Public ReadOnly Property Eof As Boolean
            Get
                Return Pos >= b.Length
            End Get
        End Property
        Public Function Peek() As Integer
            Return b(Pos)
        End Function
        Public Function U8() As Integer
            Pos += 1 : Return b(Pos - 1)
        End Function
        Public Function U16() As Integer
            Pos += 2 : Return b(Pos - 2) Or (CInt(b(Pos - 1)) << 8)
        End Function
        Public Function I32() As Integer
            Pos += 4 : Return BitConverter.ToInt32(b, Pos - 4)
        End Function
        Public Function I64() As Long
            Pos += 8 : Return BitConverter.ToInt64(b, Pos - 8)
        End Function
        Public Function Take(n As Integer) As Byte()
            Dim r(n - 1) As Byte
            Array.Copy(b, Pos, r, 0, n) : Pos += n
            Return r
        End Function
        Public Function Ucs2(chars As Integer) As String
            Pos += chars * 2 : Return Encoding.Unicode.GetString(b, Pos - chars * 2, chars * 2)
        End Function
        Public Function BVar() As String
            Return Ucs2(U8())
        End Function
        Public Sub SkipAllHeaders()
            If b.Length >= 4 Then
                Dim total = BitConverter.ToInt32(b, 0)
                If total >= 4 AndAlso total <= b.Length Then Pos = total
            End If
        End Sub
        Public Function RestAsText() As String
            Return Encoding.Unicode.GetString(b, Pos, b.Length - Pos)
        End Function

        Private Function Plp() As Byte()
            Dim total = I64()
            If total = -1 Then Return Nothing
            Dim ms As New MemoryStream
            Do
                Dim n = I32()
                If n = 0 Then Exit Do
                ms.Write(b, Pos, n) : Pos += n
            Loop
            Return ms.ToArray()
        End Function

        Private Function LeInt(n As Integer) As Long
            Dim v As Long = 0
            For k = n - 1 To 0 Step -1 : v = (v << 8) Or b(Pos + k) : Next
            Pos += n
            Return v
        End Function

        Private Function DateFromDays(days As Long) As Date
            Return New Date(1, 1, 1).AddDays(days)
        End Function

        ''' <summary>Reads TYPE_INFO plus the value of one RPC parameter; returns a .NET value or Nothing for NULL.</summary>
        Public Function TypedValue() As Object
            Dim t = U8()
            Select Case t
                Case &H30, &H32, &H34, &H38, &H7F ' INT1 BIT INT2 INT4 INT8
                    Dim n = If(t = &H30 OrElse t = &H32, 1, If(t = &H34, 2, If(t = &H38, 4, 8)))
                    Return Signed(LeInt(n), n)
                Case &H26, &H68 ' INTN BITN
                    U8()
                    Dim n = U8()
                    If n = 0 Then Return Nothing
                    Return Signed(LeInt(n), n)
                Case &H3B : Pos += 4 : Return CDbl(BitConverter.ToSingle(b, Pos - 4))
                Case &H3E : Pos += 8 : Return BitConverter.ToDouble(b, Pos - 8)
                Case &H6D ' FLTN
                    U8()
                    Dim n = U8()
                    If n = 0 Then Return Nothing
                    Pos += n
                    Return If(n = 4, CDbl(BitConverter.ToSingle(b, Pos - 4)), BitConverter.ToDouble(b, Pos - 8))
                Case &H6A, &H6C ' DECIMALN NUMERICN
                    U8()
                    Dim prec = U8(), scale = U8(), n = U8()
                    If n = 0 Then Return Nothing
                    Dim pos0 = U8()
                    Dim v As Decimal = 0, mul As Decimal = 1
                    For k = 0 To n - 2
                        If b(Pos + k) <> 0 Then
                            ' Magnitudes that need more than 12 bytes are rejected with error 8115
                            ' here, while SQL Server accepts any DECIMAL parameter up to precision
                            ' 38.
                            If k >= 12 Then Throw New TSqlError(8115, "Arithmetic overflow converting a decimal parameter.")
                            v += b(Pos + k) * mul
                        End If
                        If k < 11 Then mul *= 256D
                    Next
                    Pos += n - 1
                    For k = 1 To scale : v /= 10D : Next
                    Return If(pos0 = 1, v, -v)
                Case &H3C, &H7A, &H6E ' MONEY SMALLMONEY MONEYN
                    Dim n = If(t = &H3C, 8, If(t = &H7A, 4, -1))
                    If n < 0 Then U8() : n = U8()
                    If n = 0 Then Return Nothing
                    If n = 4 Then Return CDec(I32()) / 10000D
                    Dim hi = CLng(I32()), lo = CLng(CUInt(I32() And &HFFFFFFFFL))
                    Return CDec((hi << 32) Or lo) / 10000D
                Case &H3D, &H3A, &H6F ' DATETIME SMALLDATETIME DATETIMN
                    Dim n = If(t = &H3D, 8, If(t = &H3A, 4, -1))
                    If n < 0 Then U8() : n = U8()
                    If n = 0 Then Return Nothing
                    If n = 4 Then
                        Dim d4 = U16(), m4 = U16()
                        Return New Date(1900, 1, 1).AddDays(d4).AddMinutes(m4)
                    End If
                    Dim days = I32()
                    Dim t300 = CLng(CUInt(I32() And &HFFFFFFFFL))
                    Return New Date(1900, 1, 1).AddDays(days).AddTicks(CLng(Math.Round(t300 * TimeSpan.TicksPerSecond / 300.0)))
                Case &H28 ' DATE
                    Dim n = U8()
                    If n = 0 Then Return Nothing
                    Return DateFromDays(LeInt(3))
                Case &H29, &H2A, &H2B ' TIME DATETIME2 DATETIMEOFFSET
                    Dim scale = U8(), n = U8()
                    If n = 0 Then Return Nothing
                    Dim tl = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                    Dim units = LeInt(tl)
                    Dim ticks = units
                    For k = scale To 6 : ticks *= 10 : Next
                    ' A TIME parameter comes back as a TimeSpan string, whereas SQL Server keeps
                    ' it as a time value.
                    If t = &H29 Then Return New TimeSpan(ticks).ToString()
                    Dim dt = DateFromDays(LeInt(3)).AddTicks(ticks)
                    ' The two offset bytes of a DATETIMEOFFSET are skipped, so the offset is
                    ' dropped, while SQL Server keeps it.
                    If t = &H2B Then Pos += 2
                    Return dt
                Case &H24 ' GUID
                    U8()
                    Dim n = U8()
                    If n = 0 Then Return Nothing
                    Return New Guid(Take(16)).ToString()
                Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR NCHAR VARCHAR CHAR VARBINARY BINARY
                    Dim max = U16()
                    If t <> &HA5 AndAlso t <> &HAD Then Pos += 5
                    Dim raw As Byte()
                    If max = &HFFFF Then
                        raw = Plp()
                    Else
                        Dim n = U16()
                        raw = If(n = &HFFFF, Nothing, Take(n))
                    End If
                    Return Decode(t, raw)
                Case &H63, &H23, &H22 ' NTEXT TEXT IMAGE
                    I32()
                    If t <> &H22 Then Pos += 5
                    Dim n = I32()
                    Return Decode(t, If(n = -1, Nothing, Take(n)))
                Case &HF1 ' XML
                    ' SQL Server accepts XML parameters bound to a schema collection, but this
                    ' stub rejects them.
                    If U8() <> 0 Then Throw New TSqlError(50000, "XML parameters with schema are not supported by the stand-in.")
                    Return Decode(&HE7, Plp())
            End Select
            ' Other parameter types, such as sql_variant or table-valued parameters, are accepted
            ' by SQL Server but rejected here with error 50000.
            Throw New TSqlError(50000, "Parameter type 0x" & t.ToString("X2") & " is not supported by the stand-in.")
        End Function

        Private Shared Function Signed(v As Long, n As Integer) As Long
            Select Case n
                Case 2 : Return CShort(If(v > 32767, v - 65536, v))
                Case 4 : Return BitConverter.ToInt32(BitConverter.GetBytes(v), 0)
            End Select
            Return v
        End Function

        Private Shared Function Decode(t As Integer, raw As Byte()) As Object
            If raw Is Nothing Then Return Nothing
            Select Case t
                Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(raw)
                ' The collation bytes sent with a CHAR, VARCHAR or TEXT parameter are skipped, and
                ' the value is always decoded with code page 1252, whereas SQL Server uses the
                ' code page of the sent collation.
                Case &HA7, &HAF, &H23 : Return Encoding.GetEncoding(1252).GetString(raw)
            End Select
            Return raw
        End Function
    End Class

    ''' <summary>Chooses TDS column types for a SQLite result and converts the values to match.</summary>
    Public Module ColumnTyping
        Private ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd"}
        Private ReadOnly DateTimeShape As New RegularExpressions.Regex("^\d{4}-\d{2}-\d{2}[ T]\d{2}:\d{2}(:\d{2}(\.\d{1,7})?)?$")

        Public Function ParseDate(s As String, ByRef d As Date) As Boolean
            Return Date.TryParseExact(s.Trim(), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
        End Function

        ''' <summary>Column kind from a declared type (SS_ names written by the CREATE TABLE rewrite, or plain names).</summary>
        Private Function FromDecl(decl As String, c As ColumnOut) As Boolean
            If String.IsNullOrEmpty(decl) Then Return False
            Dim d = decl.ToUpperInvariant().Trim()
            Dim ss = d.StartsWith("SS_")
            If ss Then d = d.Substring(3)
            Dim args = ""
            Dim p = d.IndexOf("("c)
            If p >= 0 Then args = d.Substring(p + 1).TrimEnd(")"c) : d = d.Substring(0, p).Trim()
            If d.EndsWith("_TEXT") Then d = d.Substring(0, d.Length - 5)
            If d.EndsWith("_BLOB") Then d = d.Substring(0, d.Length - 5)
            Select Case d
                Case "INT", "INTEGER" : c.Kind = CK.Int : c.Size = 4
                Case "BIGINT" : c.Kind = CK.Int : c.Size = 8
                Case "SMALLINT" : c.Kind = CK.Int : c.Size = 2
                Case "TINYINT" : c.Kind = CK.Int : c.Size = 1
                Case "BIT", "BOOLEAN" : c.Kind = CK.Bit
                Case "DECIMAL", "NUMERIC"
                    c.Kind = CK.Dec : c.Prec = 18 : c.Scale = 0
                    Dim a = args.Split(","c)
                    If a.Length > 0 AndAlso a(0).Trim() <> "" Then c.Prec = CInt(a(0))
                    If a.Length > 1 Then c.Scale = CInt(a(1))
                ' MONEY and SMALLMONEY go out as DECIMAL(19,4), where SQL Server sends its own
                ' money types.
                Case "MONEY", "SMALLMONEY" : c.Kind = CK.Dec : c.Prec = 19 : c.Scale = 4
                Case "FLOAT", "DOUBLE" : c.Kind = CK.Float : c.Size = 8
                Case "REAL" : c.Kind = CK.Float : c.Size = If(ss, 4, 8)
                ' TIME, DATETIMEOFFSET, UNIQUEIDENTIFIER and XML columns go out as NVARCHAR text,
                ' unlike SQL Server, which sends their own TDS types.
                Case "CHAR", "NCHAR", "VARCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME", "XML", "UNIQUEIDENTIFIER", "TIME", "DATETIMEOFFSET"
                    c.Kind = CK.Text
                ' DATE, SMALLDATETIME and DATETIME2 all go out as DATETIME, so values take its
                ' 1/300-second precision, whereas SQL Server sends each as its own type.
                Case "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2" : c.Kind = CK.DateTime
                Case "VARBINARY", "BINARY", "IMAGE", "BLOB" : c.Kind = CK.Binary
                Case Else : Return False
            End Select
            Return True
        End Function

        Private Sub FromValues(rows As List(Of Object()), k As Integer, c As ColumnOut)
            Dim nInt = 0, nDbl = 0, nDec = 0, nStr = 0, nBool = 0, nBin = 0, nDate = 0, nAll = 0, nDateShape = 0
            For Each r In rows
                Dim v = r(k)
                If v Is Nothing Then Continue For
                nAll += 1
                If TypeOf v Is Long OrElse TypeOf v Is Integer Then
                    nInt += 1
                ElseIf TypeOf v Is Double Then
                    nDbl += 1
                ElseIf TypeOf v Is Decimal Then
                    nDec += 1
                ElseIf TypeOf v Is Boolean Then
                    nBool += 1
                ElseIf TypeOf v Is Byte() Then
                    nBin += 1
                ElseIf TypeOf v Is Date Then
                    nDate += 1
                ElseIf TypeOf v Is String Then
                    nStr += 1
                    If DateTimeShape.IsMatch(CStr(v)) Then nDateShape += 1
                End If
            Next
            c.Size = 4
            If nAll = 0 OrElse nInt = nAll Then
                c.Kind = CK.Int
            ElseIf nBool = nAll Then
                c.Kind = CK.Bit
            ElseIf nInt + nDbl = nAll Then
                c.Kind = CK.Float : c.Size = 8
            ElseIf nInt + nDec = nAll Then
                c.Kind = CK.Dec : c.Prec = 38 : c.Scale = 0
                For Each r In rows
                    If TypeOf r(k) Is Decimal Then c.Scale = Math.Max(c.Scale, (Decimal.GetBits(CDec(r(k)))(3) >> 16) And &HFF)
                Next
            ElseIf nBin = nAll Then
                c.Kind = CK.Binary
            ElseIf nDate + nDateShape = nAll Then
                c.Kind = CK.DateTime
            Else
                c.Kind = CK.Text
            End If
        End Sub

        Public Function AsText(v As Object) As String
            If TypeOf v Is Date Then Return FormatDate(CDate(v))
            If TypeOf v Is Byte() Then Return BitConverter.ToString(CType(v, Byte())).Replace("-", "")
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        Public Function FormatDate(d As Date) As String
            Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), CultureInfo.InvariantCulture)
        End Function

        Private Function Coerce(v As Object, c As ColumnOut, ByRef r As Object) As Boolean
            r = Nothing
            Try
                Select Case c.Kind
                    Case CK.Int
                        If TypeOf v Is String Then
                            Dim l As Long
                            If Not Long.TryParse(CStr(v), NumberStyles.Integer, CultureInfo.InvariantCulture, l) Then Return False
                            r = l
                        ElseIf TypeOf v Is Double OrElse TypeOf v Is Decimal Then
                            Dim d = CDec(v)
                            If d <> Decimal.Truncate(d) Then Return False
                            r = CLng(d)
                        Else
                            r = CLng(v)
                        End If
                    Case CK.Bit
                        If TypeOf v Is String Then
                            Dim s = CStr(v).Trim().ToLowerInvariant()
                            If s = "1" OrElse s = "true" Then
                                r = True
                            ElseIf s = "0" OrElse s = "false" Then
                                r = False
                            Else
                                Return False
                            End If
                        Else
                            r = CDbl(v) <> 0
                        End If
                    Case CK.Float
                        If TypeOf v Is String Then
                            Dim d As Double
                            If Not Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return False
                            r = d
                        Else
                            r = CDbl(v)
                        End If
                    Case CK.Dec
                        If TypeOf v Is String Then
                            Dim d As Decimal
                            If Not Decimal.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return False
                            r = d
                        Else
                            r = CDec(v)
                        End If
                    Case CK.DateTime
                        If TypeOf v Is Date Then
                            r = v
                        Else
                            Dim d As Date
                            If Not (TypeOf v Is String AndAlso ParseDate(CStr(v), d)) Then Return False
                            r = d
                        End If
                    Case CK.Binary
                        If Not TypeOf v Is Byte() Then Return False
                        r = v
                    Case Else
                        r = AsText(v)
                End Select
                Return True
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is FormatException
                Return False
            End Try
        End Function

        ''' <summary>Picks column types and converts rows in place.</summary>
        Public Function BuildColumns(names As List(Of String), decls As List(Of String), rows As List(Of Object())) As List(Of ColumnOut)
            Dim cols As New List(Of ColumnOut)
            For k = 0 To names.Count - 1
                Dim c As New ColumnOut With {.Name = DisplayName(names(k))}
                ' With no usable declared type, the column type comes from the values, so it can
                ' differ between two runs of one query; SQL Server's result types do not depend on
                ' the rows.
                If Not FromDecl(decls(k), c) Then FromValues(rows, k, c)
                Dim conv(rows.Count - 1) As Object
                Dim ok = True
                For i = 0 To rows.Count - 1
                    If rows(i)(k) IsNot Nothing AndAlso Not Coerce(rows(i)(k), c, conv(i)) Then ok = False : Exit For
                Next
                If Not ok Then ' a value does not fit the declared type: send the column as text
                    c.Kind = CK.Text
                    For i = 0 To rows.Count - 1
                        conv(i) = If(rows(i)(k) Is Nothing, Nothing, AsText(rows(i)(k)))
                    Next
                End If
                For i = 0 To rows.Count - 1 : rows(i)(k) = conv(i) : Next
                If c.Kind = CK.Int AndAlso c.Size < 8 Then
                    Dim lim = If(c.Size = 1, 255L, If(c.Size = 2, 32767L, Integer.MaxValue))
                    Dim low = If(c.Size = 1, 0L, -lim - 1)
                    If conv.Any(Function(v) v IsNot Nothing AndAlso (CLng(v) > lim OrElse CLng(v) < low)) Then c.Size = 8
                End If
                If c.Kind = CK.Dec Then
                    For Each v In conv
                        If v Is Nothing Then Continue For
                        Dim digits = Decimal.Truncate(Math.Abs(CDec(v))).ToString(CultureInfo.InvariantCulture).TrimStart("0"c).Length
                        If digits + c.Scale > c.Prec Then c.Prec = Math.Min(38, digits + c.Scale)
                    Next
                End If
                If c.Kind = CK.Text OrElse c.Kind = CK.Binary Then
                    c.Size = 0
                    Dim limit = If(c.Kind = CK.Text, 4000, 8000)
                    If conv.Any(Function(v) v IsNot Nothing AndAlso If(c.Kind = CK.Text, CStr(v).Length, CType(v, Byte()).Length) > limit) Then c.Size = -1
                End If
                cols.Add(c)
            Next
            Return cols
        End Function

        ''' <summary>SQL Server gives expressions without an alias no column name.</summary>
        Private Function DisplayName(n As String) As String
            If String.IsNullOrEmpty(n) Then Return ""
            ' This also blanks aliases that start with a digit or contain other characters, such
            ' as a dot, which SQL Server returns as written.
            If Char.IsDigit(n(0)) Then Return ""
            For Each ch In n
                If Not (Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "@"c OrElse ch = "#"c OrElse ch = "$"c OrElse ch = " "c) Then Return ""
            Next
            Return n
        End Function
    End Module
End Namespace

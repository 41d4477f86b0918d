' Part of the SQL Server stand-in (not the real server): writes the TDS tokens of a reply
' (DONE, ERROR, COLMETADATA and ROW with SQL Server types).
Public Class Tokens
    Inherits BinaryWriter

    Private Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}
    Private Shared ReadOnly Epoch As New Date(1900, 1, 1)

    Public Sub New()
        MyBase.New(New MemoryStream, Encoding.Unicode)
    End Sub

    Public Function ToArray() As Byte()
        Flush()
        Return CType(BaseStream, MemoryStream).ToArray
    End Function

    Public Sub BVarChar(text As String)
        Write(CByte(text.Length))
        Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Public Sub Done(token As Byte, status As Integer, command As Integer, count As Long)
        Write(token)
        Write(CUShort(status))
        Write(CUShort(command))
        Write(count)
    End Sub

    ''' <summary>
    ''' ERROR (&amp;HAA) or INFO (&amp;HAB) token.
    ''' </summary>
    Public Sub Message(token As Byte, number As Integer, state As Byte, severity As Byte, text As String)
        Dim server As String = "standin"
        Write(token)
        Write(CUShort(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        Write(number)
        Write(state)
        Write(severity)
        Write(CUShort(text.Length))
        Write(Encoding.Unicode.GetBytes(text))
        BVarChar(server)
        BVarChar("")
        Write(0)
    End Sub

    ''' <summary>
    ''' Writes a result set as COLMETADATA and ROW tokens; returns its row count.
    ''' </summary>
    Public Function Result(rd As OdbcDataReader) As Integer
        Dim count As Integer = rd.FieldCount
        Dim rows As New List(Of Object())
        While rd.Read()
            Dim values(count - 1) As Object
            rd.GetValues(values)
            rows.Add(values)
        End While

        Dim kinds(count - 1) As Type
        Dim scales(count - 1) As Byte
        Dim longText(count - 1) As Boolean
        Write(CByte(&H81))
        Write(CUShort(count))
        For i As Integer = 0 To count - 1
            kinds(i) = rd.GetFieldType(i)
            Write(0)
            Write(CUShort(1))
            Select Case Type.GetTypeCode(kinds(i))
                ' Byte and Int16 columns are widened to 4-byte ints here, and Single columns
                ' further down to 8-byte floats, where SQL Server describes tinyint, smallint and
                ' real with their own lengths 1, 2 and 4.
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32
                    Write(New Byte() {&H26, 4})
                Case TypeCode.Int64
                    Write(New Byte() {&H26, 8})
                Case TypeCode.Decimal
                    For Each row As Object() In rows
                        If TypeOf row(i) Is Decimal Then scales(i) = Math.Max(scales(i), CByte((Decimal.GetBits(CDec(row(i)))(3) >> 16) And &HFF))
                    Next
                    ' Precision is always 38 and the scale is the largest one found in the rows,
                    ' not the column's declared precision and scale as SQL Server reports them.
                    Write(New Byte() {&H6C, 17, 38, scales(i)})
                Case TypeCode.Single, TypeCode.Double
                    Write(New Byte() {&H6D, 8})
                Case TypeCode.Boolean
                    Write(New Byte() {&H68, 1})
                Case TypeCode.DateTime
                    Write(New Byte() {&H6F, 8})
                Case Else
                    kinds(i) = GetType(String)
                    For Each row As Object() In rows
                        If Not IsDBNull(row(i)) AndAlso row(i).ToString.Length > 4000 Then longText(i) = True
                    Next
                    Write(New Byte() {&HE7})
                    Write(CUShort(If(longText(i), &HFFFF, 8000)))
                    Write(Collation)
            End Select
            Dim name As String = rd.GetName(i)
            BVarChar(If(name = "?column?", "", name))
        Next

        For Each row As Object() In rows
            Write(CByte(&HD1))
            For i As Integer = 0 To count - 1
                Value(kinds(i), scales(i), longText(i), row(i))
            Next
        Next
        Return rows.Count
    End Function

    Private Sub Value(kind As Type, scale As Byte, isLong As Boolean, v As Object)
        Dim isNull As Boolean = IsDBNull(v) OrElse v Is Nothing
        Select Case Type.GetTypeCode(kind)
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32
                If isNull Then Write(CByte(0)) Else Write(CByte(4)) : Write(Convert.ToInt32(v))
            Case TypeCode.Int64
                If isNull Then Write(CByte(0)) Else Write(CByte(8)) : Write(Convert.ToInt64(v))
            Case TypeCode.Decimal
                If isNull Then
                    Write(CByte(0))
                Else
                    Dim d As Decimal = CDec(v)
                    Dim bits As Integer() = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(10 ^ scale)))
                    Write(CByte(17))
                    Write(CByte(If(d < 0, 0, 1)))
                    Write(bits(0)) : Write(bits(1)) : Write(bits(2)) : Write(0)
                End If
            Case TypeCode.Single, TypeCode.Double
                If isNull Then Write(CByte(0)) Else Write(CByte(8)) : Write(Convert.ToDouble(v))
            Case TypeCode.Boolean
                If isNull Then Write(CByte(0)) Else Write(CByte(1)) : Write(CByte(If(CBool(v), 1, 0)))
            Case TypeCode.DateTime
                If isNull Then
                    Write(CByte(0))
                Else
                    Dim d As Date = CDate(v)
                    Dim days As Integer = (d.Date - Epoch).Days
                    Dim ticks As Integer = CInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                    If ticks >= 25920000 Then days += 1 : ticks = 0
                    Write(CByte(8))
                    Write(days)
                    Write(ticks)
                End If
            Case Else
                If isLong Then
                    If isNull Then
                        Write(ULong.MaxValue)
                    Else
                        Dim data As Byte() = Encoding.Unicode.GetBytes(v.ToString)
                        Write(CULng(data.Length))
                        Write(data.Length)
                        Write(data)
                        Write(0)
                    End If
                ElseIf isNull Then
                    Write(UShort.MaxValue)
                Else
                    Dim data As Byte() = Encoding.Unicode.GetBytes(v.ToString)
                    Write(CUShort(data.Length))
                    Write(data)
                End If
        End Select
    End Sub

End Class

' Part of the SQL Server stand-in (not the real server): reads the parameters of an RPC request
' (name, status, type info and value of the types that SqlClient sends for AddWithValue and
' New SqlParameter).
Public Class TdsReader

    Private ReadOnly _data As Byte()
    Private _pos As Integer

    Public Sub New(data As Byte(), start As Integer)
        _data = data
        _pos = start
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return _pos >= _data.Length
        End Get
    End Property

    Public Sub Skip(count As Integer)
        _pos += count
    End Sub

    Public Function UInt16() As Integer
        _pos += 2
        Return BitConverter.ToUInt16(_data, _pos - 2)
    End Function

    Private Function Int32() As Integer
        _pos += 4
        Return BitConverter.ToInt32(_data, _pos - 4)
    End Function

    Private Function Bytes(count As Integer) As Byte()
        Dim b(count - 1) As Byte
        Array.Copy(_data, _pos, b, 0, count)
        _pos += count
        Return b
    End Function

    Public Function BVarChar() As String
        Dim length As Integer = _data(_pos)
        _pos += 1
        Return Encoding.Unicode.GetString(Bytes(length * 2))
    End Function

    ''' <summary>
    ''' One parameter's type info and value; DBNull for NULL.
    ''' </summary>
    Public Function Value() As Object
        Dim type As Byte = _data(_pos)
        _pos += 1
        Select Case type
            Case &HE7, &HA7, &HEF, &HAF
                Dim maxLength As Integer = UInt16()
                Skip(5)
                ' Non-Unicode text is decoded with Encoding.Default, not with the code page of the
                ' collation whose bytes were just skipped.
                Dim text As Encoding = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.Default)
                If maxLength = &HFFFF Then
                    If BitConverter.ToUInt64(_data, _pos) = ULong.MaxValue Then Skip(8) : Return DBNull.Value
                    Skip(8)
                    Dim all As New MemoryStream
                    Do
                        Dim chunk As Integer = Int32()
                        If chunk = 0 Then Exit Do
                        all.Write(Bytes(chunk), 0, chunk)
                    Loop
                    Return text.GetString(all.ToArray)
                End If
                Dim length As Integer = UInt16()
                If length = &HFFFF Then Return DBNull.Value
                Return text.GetString(Bytes(length))
            Case &H63
                Skip(4 + 5)
                Dim length As Integer = Int32()
                If length < 0 Then Return DBNull.Value
                Return Encoding.Unicode.GetString(Bytes(length))
            Case &H26, &H6D, &H68, &H6F
                Skip(1)
                Dim length As Integer = _data(_pos)
                _pos += 1
                If length = 0 Then Return DBNull.Value
                Dim b As Byte() = Bytes(length)
                Select Case type
                    Case &H68
                        Return b(0) <> 0
                    Case &H6D
                        Return If(length = 8, BitConverter.ToDouble(b, 0), CDbl(BitConverter.ToSingle(b, 0)))
                    Case &H6F
                        If length = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToInt32(b, 4) / 0.3))
                    Case Else
                        Select Case length
                            Case 1 : Return CInt(b(0))
                            Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                            Case 4 : Return BitConverter.ToInt32(b, 0)
                            Case Else : Return BitConverter.ToInt64(b, 0)
                        End Select
                End Select
            Case &H6A, &H6C
                Skip(1)
                Dim scale As Byte = _data(_pos + 1)
                Skip(2)
                Dim length As Integer = _data(_pos)
                _pos += 1
                If length = 0 Then Return DBNull.Value
                Dim positive As Boolean = _data(_pos) = 1
                Dim b As Byte() = Bytes(length)
                Dim mantissa(11) As Byte
                Array.Copy(b, 1, mantissa, 0, Math.Min(12, length - 1))
                Return New Decimal(BitConverter.ToInt32(mantissa, 0), BitConverter.ToInt32(mantissa, 4), BitConverter.ToInt32(mantissa, 8), Not positive, scale)
            Case Else
                ' Types not handled above throw, where SQL Server would accept them.
                Throw New NotSupportedException("TDS type " & type.ToString("X2") & " is not supported by this stand-in.")
        End Select
    End Function

End Class

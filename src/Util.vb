' Converts values to and from byte arrays and formats them as hexadecimal text for debugging. The
' Extract_ functions read a value at a start index into a ByRef argument, and the Add_ functions
' write a value at an offset. Both kinds return the index just past the bytes they handled, so a
' caller can walk through a message by passing each result into the next call. Plain variants
' follow BitConverter's host byte order, except Extract_UInt16, which always takes the low byte
' first; _Reverse variants flip the order. None of the Extract_ or Add_ functions check bounds, so
' the caller must size the buffer.
Imports Microsoft.VisualBasic
Imports System

Public MustInherit Class Util


    ' ***************************************************************************************
    ' DESCRIPTION: Convert an integer into a string representation for debugging purposes.
    Public Shared Function PrintBytesDash(ByVal data As Object) As String
        ' read data into byte array, one byte at a time
        Try
            ' The overload of GetBytes is chosen at runtime from the argument's actual type. A
            ' type with no matching overload throws, and the Catch turns that into an empty
            ' string. On a little-endian host, a UInt16 &H1234 gives "34-12".
            Dim val As String = BitConverter.ToString(BitConverter.GetBytes(data))

            Return val
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Shared Function PrintBytesDashReverse(ByVal data As Object) As String
        ' read data into byte array, one byte at a time
        Try
            ' Reversing the host-order bytes prints the most significant byte first on a
            ' little-endian host, so a UInt16 &H1234 gives "12-34".
            Dim buff() As Byte = BitConverter.GetBytes(data)
            Array.Reverse(buff)
            Dim val As String = BitConverter.ToString(buff)

            Return val
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ' ***************************************************************************************
    ' DESCRIPTION: Convert an integer into a string representation for debugging purposes.
    Public Shared Function PrintBytes(ByVal data As Object) As String

        ' read data into byte array, one byte at a time
        Try
            Dim val As String = ""

            Dim buff() As Byte = BitConverter.GetBytes(data)

            ' Appends two uppercase hex digits per byte, with no separator, in host order. On a
            ' little-endian host, a UInt16 &H1234 gives "3412".
            For i = LBound(buff) To UBound(buff)
                val = val & String.Format("{0:X2}", buff(i))
            Next

            Return val
        Catch ex As Exception
        End Try
        Return ""
    End Function


    Public Shared Function PrintBytesReverse(ByVal data As Object) As String

        ' read data into byte array, one byte at a time
        Try
            Dim val As String = ""

            Dim buff() As Byte = BitConverter.GetBytes(data)

            ' Walks the bytes from the last to the first, so the same &H1234 prints as "1234" on a
            ' little-endian host.
            For i = UBound(buff) To LBound(buff) Step -1
                val = val & String.Format("{0:X2}", buff(i))
            Next

            Return val
        Catch ex As Exception
        End Try
        Return ""
    End Function


    ' DESCRIPTION: extract values from incoming buffers
    Public Shared Function Extract_Byte(ByRef buf() As Byte, ByVal start As Integer, ByRef value As Byte) As Integer
        ' The buffer is read directly, so a start outside the array throws
        ' IndexOutOfRangeException.
        value = buf(start)
        Return start + 1
    End Function

    Public Shared Function Extract_UInt16(ByRef buf() As Byte, ByVal start As Integer, ByRef value As UInt16) As Integer
        ' The low byte comes first whatever the host order is. The product is computed as an
        ' Integer, so it cannot overflow before it is stored. For example, bytes 34 12 give
        ' &H1234.
        value = buf(start + 1) * 256 + buf(start)
        Return start + 2
    End Function

    Public Shared Function Extract_UInt16_Reverse(ByRef buf() As Byte, ByVal start As Integer, ByRef value As UInt16) As Integer
        ' The high byte comes first (big-endian), so bytes 12 34 give &H1234.
        value = buf(start) * 256 + buf(start + 1)
        Return start + 2
    End Function
    Public Shared Function Extract_UInt32(ByVal buf() As Byte, ByVal start As Integer, ByRef value As UInt32) As Integer
        ' This uses host byte order, unlike Extract_UInt16, which fixes little-endian order in
        ' code.
        value = BitConverter.ToUInt32(buf, start)
        Return start + 4
    End Function

    Public Shared Function Extract_UInt32_Reverse(ByVal buf() As Byte, ByVal start As Integer, ByRef value As UInt32) As Integer
        Dim tmpBuff(3) As Byte
        ' The four bytes are copied into a scratch array so they can be reversed without changing
        ' the caller's buffer.
        Buffer.BlockCopy(buf, start, tmpBuff, 0, 4)
        Array.Reverse(tmpBuff)
        value = BitConverter.ToUInt32(tmpBuff, 0)

        Return start + 4
    End Function

    Public Shared Function Extract_UInt64(ByRef buf() As Byte, ByVal start As Integer, ByRef value As UInt64) As Integer
        value = BitConverter.ToUInt64(buf, start)
        Return start + 8
    End Function
    Public Shared Function Extract_UInt64_Reverse(ByRef buf() As Byte, ByVal start As Integer, ByRef value As UInt64) As Integer
        ' Same copy-and-reverse approach as Extract_UInt32_Reverse, applied to eight bytes.
        Dim tmpBuff(7) As Byte
        Buffer.BlockCopy(buf, start, tmpBuff, 0, 8)
        Array.Reverse(tmpBuff)
        value = BitConverter.ToUInt64(tmpBuff, 0)
        Return start + 8
    End Function

    Public Shared Function Extract_Single(ByRef buf() As Byte, ByVal start As Integer, ByRef value As Single) As Integer
        value = BitConverter.ToSingle(buf, start)
        Return start + 4
    End Function

    Public Shared Function Extract_Single_Reverse(ByRef buf() As Byte, ByVal start As Integer, ByRef value As Single) As Integer
        Dim bArray(3) As Byte
        Buffer.BlockCopy(buf, start, bArray, 0, 4)
        Array.Reverse(bArray)
        value = BitConverter.ToSingle(bArray, 0)
        Return start + 4
    End Function

    Public Shared Function Extract_String(ByRef buf() As Byte, ByVal start As Integer, ByRef value As String, ByVal NBytes As Integer) As Integer
        ' Each of the NBytes bytes decodes to one character. Bytes outside the ASCII range do not
        ' come through as their original values.
        value = System.Text.Encoding.ASCII.GetString(buf, start, NBytes)
        Return start + NBytes
    End Function

    ' DESCRIPTION: extract values from incoming buffers
    Public Shared Function Extract_Bytes(ByRef buf() As Byte, ByVal start As Integer, ByRef value() As Byte, ByVal NBytes As Integer) As Integer
        ' ReDim replaces the caller's array with a new one of exactly NBytes bytes. When NBytes is
        ' 0, the result is an empty array and nothing is copied.
        ReDim value(NBytes - 1)
        Buffer.BlockCopy(buf, start, value, 0, NBytes)
        Return start + NBytes
    End Function

    ' DESCRIPTION: copy items into buffer
    Public Shared Function Add_Byte(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As Byte) As Integer
        ' copy value to the buffer
        buf(offset) = value
        ' The return value is the next free offset, so a caller can chain writes such as offset =
        ' Add_Byte(buf, offset, x).
        Return offset + 1
    End Function
    Public Shared Function Add_UInt16(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As UInt16) As Integer
        ' copy value to the buffer
        Buffer.BlockCopy(BitConverter.GetBytes(value), 0, buf, offset, 2)
        ' Writes two bytes in host order. BlockCopy throws if fewer than two bytes remain at
        ' offset.
        Return offset + 2
    End Function
    Public Shared Function Add_UInt16_Reverse(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As UInt16) As Integer
        ' copy value to the buffer
        Dim bvalue() As Byte = BitConverter.GetBytes(value)
        ' The bytes are swapped by hand, so on a little-endian host &H1234 is written as 12 34.
        buf(offset) = bvalue(1)
        buf(offset + 1) = bvalue(0)
        Return offset + 2
    End Function
    Public Shared Function Add_UInt32(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As UInt32) As Integer
        ' copy value to the buffer
        Buffer.BlockCopy(BitConverter.GetBytes(value), 0, buf, offset, 4)
        Return offset + 4
    End Function
    Public Shared Function Add_UInt32_Reverse(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As UInt32) As Integer
        ' reverse copy value to the buffer
        Dim bvalue() As Byte = BitConverter.GetBytes(value)
        ' Writes the most significant byte first on a little-endian host, which mirrors
        ' Extract_UInt32_Reverse.
        Array.Reverse(bvalue)
        Buffer.BlockCopy(bvalue, 0, buf, offset, 4)
        Return offset + 4
    End Function
    Public Shared Function Add_UInt64(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As UInt64) As Integer
        ' copy value to the buffer
        Buffer.BlockCopy(BitConverter.GetBytes(value), 0, buf, offset, 8)
        Return offset + 8
    End Function
    Public Shared Function Add_UInt64_Reverse(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As UInt64) As Integer
        ' reverse copy value to the buffer
        Dim bvalue() As Byte = BitConverter.GetBytes(value)
        Array.Reverse(bvalue)
        Buffer.BlockCopy(bvalue, 0, buf, offset, 8)
        Return offset + 8
    End Function

    Public Shared Function Add_Object(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As Object) As Integer
        ' The byte count depends on the runtime type, for example 4 for an Int32 and 8 for a
        ' Double. The offset advances by that amount. There is no Try here, so an unsupported type
        ' raises an exception to the caller.
        Dim bvalue() As Byte = BitConverter.GetBytes(value)

        Buffer.BlockCopy(bvalue, 0, buf, offset, bvalue.Length)
        Return offset + bvalue.Length
    End Function

    Public Shared Function Add_Object_Reverse(ByRef buf() As Byte, ByVal offset As Integer, ByVal value As Object) As Integer
        Dim bvalue() As Byte = BitConverter.GetBytes(value)
        ' The bytes are reversed before copying, matching the other _Reverse writers.
        Array.Reverse(bvalue)

        Buffer.BlockCopy(bvalue, 0, buf, offset, bvalue.Length)
        Return offset + bvalue.Length
    End Function

    ' DESCRIPTION: copy items into buffer
    Public Shared Function Add_Bytes(ByRef buf() As Byte, ByVal offset As Integer, ByRef Value() As Byte, ByVal NBytes As Integer) As Integer
        ' Only the first NBytes bytes of Value are copied, and the offset advances by NBytes
        ' whatever Value's length is.
        Buffer.BlockCopy(Value, 0, buf, offset, NBytes)
        Return offset + NBytes
    End Function

End Class

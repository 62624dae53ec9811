' Stands in for the CD-key library's XTEA cipher, which encodes the trial dates kept in the
' registry: a 64-bit block (key, value) is enciphered under a 128-bit key made from the key name.
Imports System.Security.Cryptography
Imports System.Text

Namespace CDkeyLib

    Public Class XTea

        Private Const Delta As UInteger = &H9E3779B9UI

        ''' <summary>
        ''' Returns the enciphered block as 20 decimal digits.
        ''' </summary>
        Public Function EncryptString(ByVal key As UInteger, ByVal value As UInteger, ByVal keyName As String) As String
            Dim k() As UInteger = MakeKey(keyName)
            Dim v0 As UInteger = key, v1 As UInteger = value, sum As UInteger = 0
            For i As Integer = 1 To 32
                v0 = Add(v0, Add((v1 << 4) Xor (v1 >> 5), v1) Xor Add(sum, k(sum And 3)))
                sum = Add(sum, Delta)
                v1 = Add(v1, Add((v0 << 4) Xor (v0 >> 5), v0) Xor Add(sum, k((sum >> 11) And 3)))
            Next
            Return ((CULng(v0) << 32) Or v1).ToString("D20")
        End Function

        ''' <summary>
        ''' Returns key as 7 digits followed by value as 8 digits.
        ''' </summary>
        Public Function DecryptString(ByVal data As String, ByVal keyName As String) As String
            Dim k() As UInteger = MakeKey(keyName)
            Dim block As ULong = ULong.Parse(data)
            Dim v0 As UInteger = CUInt(block >> 32), v1 As UInteger = CUInt(block And &HFFFFFFFFUL)
            Dim sum As UInteger = &HC6EF3720UI    ' Delta * 32
            For i As Integer = 1 To 32
                v1 = Subtract(v1, Add((v0 << 4) Xor (v0 >> 5), v0) Xor Add(sum, k((sum >> 11) And 3)))
                sum = Subtract(sum, Delta)
                v0 = Subtract(v0, Add((v1 << 4) Xor (v1 >> 5), v1) Xor Add(sum, k(sum And 3)))
            Next
            Return v0.ToString("D7") & v1.ToString("D8")
        End Function

        ' The 128-bit key is the MD5 hash of the key name.
        Private Shared Function MakeKey(ByVal keyName As String) As UInteger()
            Dim hash() As Byte
            Using md5 As MD5 = MD5.Create()
                hash = md5.ComputeHash(Encoding.UTF8.GetBytes(keyName))
            End Using
            Return {BitConverter.ToUInt32(hash, 0), BitConverter.ToUInt32(hash, 4), BitConverter.ToUInt32(hash, 8), BitConverter.ToUInt32(hash, 12)}
        End Function

        ' Arithmetic modulo 2^32 without overflow checks.
        Private Shared Function Add(ByVal a As UInteger, ByVal b As UInteger) As UInteger
            Return CUInt((CULng(a) + b) And &HFFFFFFFFUL)
        End Function

        Private Shared Function Subtract(ByVal a As UInteger, ByVal b As UInteger) As UInteger
            Return CUInt((CULng(a) + &H100000000UL - b) And &HFFFFFFFFUL)
        End Function

    End Class

End Namespace

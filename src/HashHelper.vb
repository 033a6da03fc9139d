' Computes a 32-bit FNV-1a hash over a string's UTF-16 code units; Nothing returns the starting
' offset basis.
Imports System.Security.Cryptography

Friend Module HashHelper
    Friend Function ComputeFnvHash(ByVal text As String) As UInteger
        '「FNV-1aアルゴリズム」ハッシュ関数
        Dim hashptr As UInteger = 2166136261UI
        If text IsNot Nothing Then
            For c = 0 To text.Length - 1
                ' Multiplying in 64 bits, then masking to 32, avoids UInteger overflow.
                hashptr = CUInt(((CULng(AscW(text(c))) Xor hashptr) * 16777619UL) And &HFFFFFFFFUL)
            Next
        End If
        Return hashptr
    End Function
    '私はハッシュをしらない FNV-1 Hash 編 - Qiita
End Module

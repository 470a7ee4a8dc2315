Imports System.Security.Cryptography
Imports System.Text

Public Class cHash
    ''' <summary>
    ''' Each algorithm object is created on first use and then reused. The SyncLock on the type
    ''' keeps two threads from running ComputeHash on the same shared instance at once.
    ''' </summary>
    Private Shared p_oMd5 As MD5CryptoServiceProvider
    Private Shared p_oSha1 As SHA1CryptoServiceProvider

    Public Shared Function CalcularMd5(ByVal v_sEntrada As String) As String
        Dim sHash As String = ""
        Dim abHash() As Byte

        ' Encoding.ASCII turns every non-ASCII character into '?' before hashing, so accented
        ' input hashes the same as input with '?' in those places.
        abHash = System.Text.Encoding.ASCII.GetBytes(v_sEntrada)
        SyncLock GetType(cHash)
            If p_oMd5 Is Nothing Then
                p_oMd5 = New MD5CryptoServiceProvider
            End If
            abHash = p_oMd5.ComputeHash(abHash)
        End SyncLock
        For Each bHash As Byte In abHash
            ' Each byte becomes two lowercase hex digits, giving 32 characters for MD5 and 40 for
            ' SHA-1.
            sHash = sHash & bHash.ToString("x2")
        Next

        Return sHash
    End Function

    Public Shared Function CalcularSha1(ByVal v_sEntrada As String) As String
        Dim sHash As String = ""
        Dim abHash() As Byte

        abHash = System.Text.Encoding.ASCII.GetBytes(v_sEntrada)
        SyncLock GetType(cHash)
            If p_oSha1 Is Nothing Then
                p_oSha1 = New SHA1CryptoServiceProvider
            End If
            abHash = p_oSha1.ComputeHash(abHash)
        End SyncLock
        For Each bHash As Byte In abHash
            sHash = sHash & bHash.ToString("x2")
        Next

        Return sHash
    End Function
End Class

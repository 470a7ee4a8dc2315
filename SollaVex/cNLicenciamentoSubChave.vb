''' <summary>
''' Validates a dotted subkey against a license key. The subkey must have exactly five parts; the
''' first, with hyphens removed and uppercased, is the stored hash, and the other four are joined
''' and hashed with the uppercased key. CalcularHash removes hyphens and dots and chains three
''' salted MD5 digests, the second including the first and the third combining both, then returns
''' uppercase hex, so letter case never affects the comparison.
''' </summary>
Public Class cNLicenciamentoSubChave
    Public Function Validar(ByVal v_sChave As String, ByVal v_sLicencaChave As String) As Boolean
        Return Validar(v_sChave, v_sLicencaChave.Split("."))
    End Function

    Public Function Validar(ByVal v_sChave As String, ByVal v_asLicencaChave() As String) As Boolean
        If v_asLicencaChave.Length <> 5 Then
            Return False
        End If

        Dim sSubChaveHash As String
        Dim sSubChaveSemHash As String
        Dim sSubChaveHashCalculado As String

        sSubChaveHash = v_asLicencaChave(0).Replace("-", "").ToUpper
        sSubChaveSemHash = v_asLicencaChave(1) & v_asLicencaChave(2) & v_asLicencaChave(3) & v_asLicencaChave(4)
        sSubChaveHashCalculado = CalcularHash(v_sChave.ToUpper, sSubChaveSemHash)

        Return sSubChaveHash.Equals(sSubChaveHashCalculado.ToUpper)
    End Function

    Public Function CalcularHash(ByVal v_sChave As String, ByVal v_sSubChaveSemHash As String) As String
        v_sChave = v_sChave.Replace("-", "")
        v_sSubChaveSemHash = v_sSubChaveSemHash.Replace(".", "")

        Dim sHash1 As String
        Dim sHash2 As String
        Dim sHash3 As String

        sHash1 = cHash.CalcularMd5(v_sChave & v_sSubChaveSemHash & "SALT_1_PLACEHOLDER")
        sHash2 = cHash.CalcularMd5(v_sChave & v_sSubChaveSemHash & sHash1 & "SALT_2_PLACEHOLDER")
        sHash3 = cHash.CalcularMd5(sHash1 & sHash2 & "SALT_3_PLACEHOLDER")

        Return sHash3.ToUpper
    End Function
End Class

Imports System.Text

Public Class cNCriptoSimetrica

    ''' <summary>
    '''  Retorna a string criptografada de acordo com a string de entrada e a chave de encriptação informadas
    ''' </summary>
    ''' <param name="v_sEntrada">Texto a ser criptografado</param>
    ''' <param name="v_sChave">Texto a ser utilizado como chave na criptografia do texto de entrada</param>
    ''' <param name="v_blBase64">Indica que o texto criptografado retornado deverá estar codificado em base 64</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Criptografar(ByVal v_sEntrada As String, ByVal v_sChave As String, ByVal v_blBase64 As Boolean) As String

        If String.IsNullOrEmpty(v_sChave) Then : Return String.Empty : End If


        If String.IsNullOrEmpty(v_sEntrada) Then : Return String.Empty : End If

        Dim l_iPos As Integer
        Dim l_iTamChave As Integer = v_sChave.Length
        Dim l_iTamEntrada As Integer = v_sEntrada.Length

        Dim l_asCaracteres As New List(Of String)
        For l_iPos = 1 To l_iTamEntrada
            l_asCaracteres.Add(Chr(Asc(Mid(v_sEntrada, l_iPos, 1)) Xor
                               Asc(Mid(v_sChave, (((l_iPos - 1) * 3 + 17) Mod l_iTamChave) + 1, 1))))
        Next

        Dim l_sStringRetorno As String
        l_sStringRetorno = String.Join("", l_asCaracteres.ToArray)

        If v_blBase64 Then
            Return EncodeBase64(l_sStringRetorno)
        Else
            Return l_sStringRetorno
        End If

    End Function

    ''' <summary>
    ''' Retorna a string descriptografada de acordo com a string de entrada e a chave de encriptação utilizadas
    ''' </summary>
    ''' <param name="v_sEntrada">String a ser descriptografada</param>
    ''' <param name="v_sChave">Texto a ser utilizado como chave na descriptografia do texto de entrada</param>
    ''' <param name="v_blBase64">Indica que o texto de entrada está codificado em base64</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Descriptografar(ByVal v_sEntrada As String, ByVal v_sChave As String, ByVal v_blBase64 As Boolean) As String

        If String.IsNullOrEmpty(v_sChave) Then : Return String.Empty : End If


        If String.IsNullOrEmpty(v_sEntrada) Then : Return String.Empty : End If

        If v_blBase64 Then
            v_sEntrada = DecodeBase64(v_sEntrada)
        End If

        Dim l_iPos As Integer
        Dim l_iTamChave As Integer = v_sChave.Length
        Dim l_iTamEntrada As Integer = v_sEntrada.Length

        Dim l_asCaracteres As New List(Of String)
        For l_iPos = 1 To l_iTamEntrada
            l_asCaracteres.Add(Chr(Asc(Mid(v_sEntrada, l_iPos, 1)) Xor
                               Asc(Mid(v_sChave, (((l_iPos - 1) * 3 + 17) Mod l_iTamChave) + 1, 1))))
        Next

        Return String.Join("", l_asCaracteres.ToArray)

    End Function

    ''' <summary>
    ''' Retorna o texto de entrada codificado em base64
    ''' </summary>
    ''' <param name="v_sEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function EncodeBase64(ByVal v_sEntrada As String) As String
        Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(v_sEntrada)
        Return Convert.ToBase64String(bytes)
    End Function

    ''' <summary>
    ''' Retorna o texto de entrada decodificado de base64
    ''' </summary>
    ''' <param name="v_sEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function DecodeBase64(ByVal v_sEntrada As String) As String
        Dim encodedDataAsBytes As Byte() = System.Convert.FromBase64String(v_sEntrada)
        Return System.Text.Encoding.Default.GetString(encodedDataAsBytes)
    End Function

End Class

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Serialization
Imports SollaVex.Exceptions

Namespace Dados
    Public MustInherit Class cDArquivoXml

        Private Enum CriptografiaAcaoEnum
            Criptografar
            Descriptografar
        End Enum

        'O DES trabalha com chaves de 8 bytes (8 x 8 = 64 bits) e 56 bits "efetivos"
        Private Const p_sCRIPTO_CHAVE As String = "CHAVE_CRIPTO_PLACEHOLDER" ' <- Precisa ser IGUAL NO CAIXA
        Private Const p_sCRIPTO_VETOR_INICIALIZACAO As String = "VETOR_IV_PLACEHOLDER" ' <- Precisa ser IGUAL NO CAIXA (até os espaços devem ser iguais)

        ''' <summary>
        ''' Per-instance lock, so each subclass singleton serializes its own reads and writes. It
        ''' does not coordinate separate processes or other instances.
        ''' </summary>
        Private p_oLock As New Object
        Protected p_sDiretorio As String
        Protected p_sArquivo As String

        ''' <summary>
        ''' Subclasses must set both p_sDiretorio and p_sArquivo here. Until it runs both stay
        ''' Nothing, and Gravar or Ler cannot open a file.
        ''' </summary>
        Protected MustOverride Sub DefinirDiretorio(ByVal v_sDiretorio As String)

#Region "Propriedades"

        Public ReadOnly Property Arquivo() As String
            Get
                Return p_sArquivo
            End Get
        End Property

        Public ReadOnly Property Diretorio() As String
            Get
                Return p_sDiretorio
            End Get
        End Property

#End Region

        Public Function ArquivoExiste() As Boolean
            Return File.Exists(p_sArquivo)
        End Function

        ''' <summary>
        ''' Writes under the lock, then checks outside it that the file exists. A write that left no
        ''' file is reported as cSollaVexArquivoNaoCriadoException with the path and directory.
        ''' </summary>
        Protected Overridable Sub Gravar(Of T As IPDadosXml)(ByVal v_oPDados As T)
            SyncLock p_oLock
                SerializarCriptografado(v_oPDados)
            End SyncLock
            If Not File.Exists(Arquivo) Then
                Throw New cSollaVexArquivoNaoCriadoException(Arquivo, p_sDiretorio)
            End If
        End Sub

        ''' <summary>
        ''' Uses the same lock as Gravar, so a read never sees a half-written file from this
        ''' instance.
        ''' </summary>
        Protected Overridable Function Ler(Of T As IPDadosXml)() As T
            SyncLock p_oLock
                Return DeserializarDescriptografando(Of T)()
            End SyncLock
        End Function

        Private Sub SerializarCriptografado(Of T As IPDadosXml)(ByVal v_oPDados As T)
            Dim oXmlSerializer As New XmlSerializer(GetType(T))
            Try
                ' FileMode.Create overwrites any existing file, so each write replaces the whole
                ' content. The inner CryptoStream is disposed before the FileStream, so the final
                ' padded block reaches the disk.
                Using oFStream As New FileStream(Me.Arquivo, FileMode.Create)
                    Using oCStream As New CryptoStream(oFStream, CriarAlgoritmo(CriptografiaAcaoEnum.Criptografar), CryptoStreamMode.Write)
                        oXmlSerializer.Serialize(oCStream, v_oPDados)
                    End Using
                End Using
            Catch ex As UnauthorizedAccessException
                ' Only access denial is translated here; other IO errors propagate unchanged.
                Throw New cSollaVexArquivoNaoCriadoException(Me.Arquivo, Me.Diretorio)
            End Try
        End Sub

        Private Function DeserializarDescriptografando(Of T As IPDadosXml)() As T
            Dim oXmlSerializer As New XmlSerializer(GetType(T))
            ' FileMode.Open throws if the file is missing, so callers can check ArquivoExiste
            ' first.
            Using oFStream As New FileStream(Arquivo, FileMode.Open)
                Using oCStream As New CryptoStream(oFStream, CriarAlgoritmo(CriptografiaAcaoEnum.Descriptografar), CryptoStreamMode.Read)
                    ' Deserialize returns Object, which is converted implicitly to T. Content not
                    ' written with the same key and vector raises an exception from the decryptor
                    ' or the XML parser.
                    Return oXmlSerializer.Deserialize(oCStream)
                End Using
            End Using
        End Function

        Private Function CriarAlgoritmo(ByVal v_eAcao As CriptografiaAcaoEnum) As ICryptoTransform

            Using oAlgoritmo As SymmetricAlgorithm = New DESCryptoServiceProvider

                'Configurações do algoritmo
                oAlgoritmo.KeySize = 64 'em bits
                oAlgoritmo.Mode = CipherMode.CBC
                oAlgoritmo.BlockSize = 64
                oAlgoritmo.Padding = PaddingMode.PKCS7

                Select Case v_eAcao
                    Case CriptografiaAcaoEnum.Criptografar
                        ' KeySize / 8 gives 64 / 8 = 8. So the first 8 characters of each constant
                        ' become 8 ASCII bytes, matching the DES key and block size. A constant
                        ' shorter than 8 characters makes Substring throw.
                        Return oAlgoritmo.CreateEncryptor(Encoding.ASCII.GetBytes(p_sCRIPTO_CHAVE.Substring(0, oAlgoritmo.KeySize / 8)), Encoding.ASCII.GetBytes(p_sCRIPTO_VETOR_INICIALIZACAO.Substring(0, oAlgoritmo.KeySize / 8)))
                    Case CriptografiaAcaoEnum.Descriptografar
                        Return oAlgoritmo.CreateDecryptor(Encoding.ASCII.GetBytes(p_sCRIPTO_CHAVE.Substring(0, oAlgoritmo.KeySize / 8)), Encoding.ASCII.GetBytes(p_sCRIPTO_VETOR_INICIALIZACAO.Substring(0, oAlgoritmo.KeySize / 8)))
                    Case Else
                        ' Reached only if a value outside the two enum members is passed.
                        Throw New Exception("Ação de criptografia inválida.")
                End Select

            End Using

        End Function

    End Class

End Namespace

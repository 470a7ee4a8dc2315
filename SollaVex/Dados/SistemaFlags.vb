Namespace Dados
    ''' <summary>
    ''' The byte and the bit that stand for a system in the ResilicaoSistemas part of a sub-key.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)> _
    Public Class SistemaFlags
        Inherits Attribute

        Private p_bByte As Byte
        Private p_bBit As Byte

        Public Sub New(ByVal v_bByte As Byte, ByVal v_bBit As Byte)
            p_bByte = v_bByte
            p_bBit = v_bBit
        End Sub
    End Class
End Namespace

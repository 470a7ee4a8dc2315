Namespace Dados
    ''' <summary>
    ''' The letter that stands for a licence type in the Tipo part of a sub-key.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)> _
    Public Class LicencaTipoFlags
        Inherits Attribute

        Private p_cLetra As Char

        Public Sub New(ByVal v_cLetra As Char)
            p_cLetra = v_cLetra
        End Sub

        Public ReadOnly Property Letra() As Char
            Get
                Return p_cLetra
            End Get
        End Property
    End Class
End Namespace

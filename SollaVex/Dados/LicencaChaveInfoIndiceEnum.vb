Namespace Dados
''' <summary>
''' Indexes 0 to 4 naming the parts of license key info, starting with Hash.
''' </summary>
Public Enum LicencaChaveInfoIndiceEnum
    Hash
    Tipo
    VencimentoData
    ToleranciaDiasQtd
    ResilicaoSistemas
End Enum
End Namespace

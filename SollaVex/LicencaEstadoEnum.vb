''' <summary>
''' License states with implicit values from 0 (NaoLicenciado) to 6 (Invalida_ClienteCodigo).
''' </summary>
Public Enum LicencaEstadoEnum
    NaoLicenciado
    Valida
    Invalida

    Vencida_DiasToleranciaDisponiveis
    Vencida_DiasToleranciaIndisponiveis
    Vencida_DiasUsoEstimadoExcedidos

    Invalida_ClienteCodigo
End Enum

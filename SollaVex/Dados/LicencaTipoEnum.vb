Namespace Dados
''' <summary>
''' License types numbered 1 to 5, each tagged through LicencaTipoFlags with a distinct one-letter
''' code.
''' </summary>
Public Enum LicencaTipoEnum
    <LicencaTipoFlags("N"c)> Normal = 1
    <LicencaTipoFlags("C"c)> NaoComercial = 2
    <LicencaTipoFlags("E"c)> Emergencial = 3
    <LicencaTipoFlags("R"c)> ResilicaoTotal = 4
    <LicencaTipoFlags("I"c)> Instalacao = 5
End Enum
End Namespace

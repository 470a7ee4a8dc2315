/*
 * Names four lock codes, 0 to 3, that DefinirProprietario in _clsProBtr20 takes, with the zero
 * member as its default.
 */
using System;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [Guid("1B2B4C08-D974-4268-8EFC-6F31156B0290")]
    public enum ProBtr20_ModoBloqueioProprietarioEnum
    {
        enPBMBP_NegaTodoAcesso_SemCriptografia = 0,
        enPBMBP_PermiteLeitura_SemCriptografia = 1,
        enPBMBP_NegaTodoAcesso_ComCriptografia = 2,
        enPBMBP_PermiteLeitura_ComCriptografia = 3
    }
}

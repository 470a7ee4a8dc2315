/*
 * Read-operation codes that Ler in _clsProBtr20 takes; they are declared out of numeric order and
 * run from 5 to 13.
 */
using System;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [Guid("1870B63B-7A7F-4158-A068-1A6185088CD1")]
    public enum ProBtr20_OperacaoLeituraEnum
    {
        enPBOP_Primeiro = 12,
        enPBOP_Maior = 8,
        enPBOP_Proximo = 6,
        enPBOP_MenorIgual = 11,
        enPBOP_MaiorIgual = 9,
        enPBOP_Ultimo = 13,
        enPBOP_Igual = 5,
        enPBOP_Anterior = 7
    }
}

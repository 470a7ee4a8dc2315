/*
 * Transaction mode codes for IniciarTransacao, which defaults to enPBMT_Normal, zero.
 */
using System;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [Guid("35956F50-FF56-49F8-A7A2-F1117AFDDC96")]
    public enum ProBtr20_ModoTransacaoEnum
    {
        enPBMT_Exclusiva = 0x3e8,
        enPBMT_Normal = 0
    }
}

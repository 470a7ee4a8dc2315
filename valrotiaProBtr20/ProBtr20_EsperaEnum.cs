/*
 * Names the COM-exposed wait options as integer codes; enPBE_Nenhum is zero and the rest are
 * hundreds.
 */
using System;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [Guid("0AE8BD59-BAAD-45B1-BD61-2D5CB6B798AB")]
    public enum ProBtr20_EsperaEnum
    {
        enPBE_Nenhum = 0,
        enPBE_MultipleNoWait = 0x190,
        enPBE_MultipleWait = 300,
        enPBE_SingleNoWait = 0xc8,
        enPBE_SingleWait = 100
    }
}

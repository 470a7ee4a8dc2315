/*
 * Names the open-mode codes passed as integers across COM; enPBMA_Normal is zero and every other
 * mode is negative.
 */
using System;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [Guid("F1EED85A-FD83-4F63-9CF0-8BD352A686DB")]
    public enum ProBtr20_ModoAberturaEnum
    {
        enPBMA_CompartilhamentoMultiplo = -64,
        enPBMA_CompartilhamentoSimples = -32,
        enPBMA_Exclusivo = -4,
        enPBMA_Normal = 0,
        enPBMA_SomenteLeitura = -2,
        enPBMA_Verificacao = -3,
        enPBMA_Acelerado = -1
    }
}

/*
 * Declares the main dual COM interface: Criar and Abrir take a file path, Ler takes a
 * ProBtr20_OperacaoLeituraEnum code, IniciarTransacao a ProBtr20_ModoTransacaoEnum and
 * DefinirProprietario a ProBtr20_ModoBloqueioProprietarioEnum. Every method but the two getters
 * returns a bool, and because none uses PreserveSig, a failing HRESULT surfaces as a COMException
 * rather than a return value. Calls bind by DispId, so the numbers must match the registered type
 * library.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComImport]
    [Guid("62F02485-7590-4AF2-81F4-9DAF47960A05")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _clsProBtr20
    {
        /// <summary>
        /// SpecialName marks this as a property getter with a byte argument; only the get_ method
        /// is declared, so callers invoke it as a method.
        /// </summary>
        [DispId(0x68030001)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        byte get_QuantidadeSegmentos([In] byte v_bNumeroChave);

        /// <summary>
        /// Record and page sizes are 16-bit short, so a size above 32767 cannot be passed; the key
        /// count is a single byte.
        /// </summary>
        [DispId(0x6003000e)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Criar([MarshalAs(UnmanagedType.BStr), In] string v_sArquivo, [In] short v_iTamanhoRegistro, [In] short v_iTamanhoPagina, [In] byte v_bNumeroChaves, [MarshalAs(UnmanagedType.BStr), In] string v_sDefinicaoChaves);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030010)]
        bool Abrir([MarshalAs(UnmanagedType.BStr), In] string v_sArquivo);

        [DispId(0x60030011)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Fechar();

        [DispId(0x60030012)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Inserir();

        [DispId(0x60030013)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Excluir();

        [DispId(0x60030014)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Desbloquear();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030015)]
        bool Alterar();

        [DispId(0x60030016)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Reiniciar();

        /// <summary>
        /// The enum crosses COM as a plain int, so any value cast to ProBtr20_OperacaoLeituraEnum
        /// is sent, even one not named in it.
        /// </summary>
        [DispId(0x60030017)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Ler([In] ProBtr20_OperacaoLeituraEnum v_enOperacao);

        /// <summary>
        /// Omitting the argument passes enPBMT_Normal, zero. IniciarTransacao, AbortarTransacao and
        /// FinalizarTransacao are separate calls, and the interface itself enforces no order
        /// between them.
        /// </summary>
        [DispId(0x60030018)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool IniciarTransacao([In] ProBtr20_ModoTransacaoEnum v_enModoTransacao = ProBtr20_ModoTransacaoEnum.enPBMT_Normal);

        [DispId(0x60030019)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool AbortarTransacao();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003001a)]
        bool FinalizarTransacao();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003001b)]
        bool CriarIndice([In] byte v_bChave, [MarshalAs(UnmanagedType.BStr), In] string v_sDefinicaoChaves);

        [DispId(0x6003001c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool ExcluirIndice([In] byte v_bChave);

        /// <summary>
        /// The name is marshalled as a BSTR; omitting the mode passes the zero member of
        /// ProBtr20_ModoBloqueioProprietarioEnum.
        /// </summary>
        [DispId(0x6003001d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool DefinirProprietario([MarshalAs(UnmanagedType.BStr), In] string v_sNomeProprietario, [In] ProBtr20_ModoBloqueioProprietarioEnum v_enModoBloqueio = ProBtr20_ModoBloqueioProprietarioEnum.enPBMBP_NegaTodoAcesso_SemCriptografia);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003001e)]
        bool RemoverProprietario();

        /// <summary>
        /// Second getter taking a byte key number, like get_QuantidadeSegmentos; its BSTR result is
        /// marshalled to a .NET string.
        /// </summary>
        [DispId(0x6803001f)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ComposicaoChave([In] byte v_bNumeroChave);
    }
}

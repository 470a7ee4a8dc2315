/*
 * Wraps the COM record-file component so .NET code can create it with new and call it directly.
 * Each extern member has no body: the runtime routes every call to the component through the
 * dispatch id on that member. Those ids match the ones on the clsProBtr20 interface view. Either
 * path, typed or late-bound, therefore reaches the same component member. The class has no managed
 * fields, so every value set through a property lives on the component object itself, not in .NET.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    /// <summary>
    /// The runtime activates this COM class; the body has no managed code, and every member
    /// forwards to the component through the dispatch id on it.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("3EFB1AAE-8EE3-4CC3-8B66-21082DA5F20F")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComSourceInterfaces("valrotiaProBtr20.__clsProBtr20\0\0")]
    public class clsProBtr20Class : _clsProBtr20, clsProBtr20, __clsProBtr20_Event
    {
        /// <summary>
        /// A property getter in COM form; the 0x68 prefix on the dispatch id marks a property get,
        /// not a plain method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x68030001)]
        [SpecialName]
        public virtual extern byte get_QuantidadeSegmentos([In] byte v_bNumeroChave);

        /// <summary>
        /// Record and page sizes are 16-bit and the key count is one byte, so callers must keep
        /// them within those ranges before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003000e)]
        public virtual extern bool Criar([MarshalAs(UnmanagedType.BStr), In] string v_sArquivo, [In] short v_iTamanhoRegistro, [In] short v_iTamanhoPagina, [In] byte v_bNumeroChaves, [MarshalAs(UnmanagedType.BStr), In] string v_sDefinicaoChaves);

        /// <summary>
        /// 0x60030010 is 1610809360, the id Abrir carries on the clsProBtr20 interface, so both
        /// views dispatch to the same component method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030010)]
        public virtual extern bool Abrir([MarshalAs(UnmanagedType.BStr), In] string v_sArquivo);

        /// <summary>
        /// Nothing is passed in, so this call can act only on state already held inside the
        /// component.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030011)]
        public virtual extern bool Fechar();

        /// <summary>
        /// Takes no arguments, so whatever it works on must be set on the component's properties
        /// before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030012)]
        public virtual extern bool Inserir();

        /// <summary>
        /// Listing the attributes in a different order has no effect; only the dispatch id binds
        /// this member.
        /// </summary>
        [DispId(0x60030013)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool Excluir();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030014)]
        public virtual extern bool Desbloquear();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030015)]
        public virtual extern bool Alterar();

        /// <summary>
        /// 0x60030016 is 1610809366, matching Reiniciar on the interface view, so a change to
        /// either id must be made in both places.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030016)]
        public virtual extern bool Reiniciar();

        /// <summary>
        /// Reads by the operation given; the enum values are passed through to the component
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030017)]
        public virtual extern bool Ler([In] ProBtr20_OperacaoLeituraEnum v_enOperacao);

        /// <summary>
        /// Leaving the argument out starts a normal transaction.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030018)]
        public virtual extern bool IniciarTransacao([In] ProBtr20_ModoTransacaoEnum v_enModoTransacao = ProBtr20_ModoTransacaoEnum.enPBMT_Normal);

        /// <summary>
        /// 0x60030019 is 1610809369, the id AbortarTransacao has on the interface view; the two
        /// transaction-ending calls take no mode argument.
        /// </summary>
        [DispId(0x60030019)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool AbortarTransacao();

        [DispId(0x6003001a)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool FinalizarTransacao();

        /// <summary>
        /// The key number is a byte, so only 0 to 255 can be passed; the definition text crosses as
        /// a BSTR.
        /// </summary>
        [DispId(0x6003001b)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool CriarIndice([In] byte v_bChave, [MarshalAs(UnmanagedType.BStr), In] string v_sDefinicaoChaves);

        /// <summary>
        /// Takes only the byte key number, so it uses the same 0 to 255 range as CriarIndice.
        /// </summary>
        [DispId(0x6003001c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool ExcluirIndice([In] byte v_bChave);

        /// <summary>
        /// Leaving the mode out denies all access without encryption.
        /// </summary>
        [DispId(0x6003001d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool DefinirProprietario([MarshalAs(UnmanagedType.BStr), In] string v_sNomeProprietario, [In] ProBtr20_ModoBloqueioProprietarioEnum v_enModoBloqueio = ProBtr20_ModoBloqueioProprietarioEnum.enPBMBP_NegaTodoAcesso_SemCriptografia);

        /// <summary>
        /// Takes no owner name, unlike DefinirProprietario.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003001e)]
        public virtual extern bool RemoverProprietario();

        /// <summary>
        /// 0x6803001f is 1745027103, and the 0x68 prefix marks a property get. C# cannot declare a
        /// named property with a parameter, so this getter is called as a method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [DispId(0x6803001f)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ComposicaoChave([In] byte v_bNumeroChave);

        /// <summary>
        /// The properties of the coclass interface, bound by dispatch id like the methods above.
        /// </summary>
        [DispId(1745027085)]
        public virtual extern clsProBtrErros Erro
        {
            // The accessor repeats the property's dispatch id. The result is marshalled as a COM
            // interface, so callers receive a wrapper around the component's object.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027085)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The id on the property and the ids on its accessors must stay equal; if they differ, the
        /// getter and setter reach different members.
        /// </summary>
        [DispId(1745027084)]
        public virtual extern string Buffer
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027084)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The value passes in as a BSTR; a null string becomes a null BSTR rather than an
            // empty one.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027084)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027083)]
        public virtual extern string Chave
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027083)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The setter mirrors the getter's id, so a write followed by a read goes to the same
            // component property.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027083)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Declared as byte, so key numbers outside 0 to 255 cannot be written from .NET.
        /// </summary>
        [DispId(1745027082)]
        public virtual extern byte NumeroChave
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027082)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027082)]
            [param: In]
            set;
        }

        [DispId(1745027081)]
        public virtual extern string NomeProprietario
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027081)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027081)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The enum crosses as its underlying integer, so any value cast to this enum type is
        /// passed to the component unchecked.
        /// </summary>
        [DispId(1745027080)]
        public virtual extern ProBtr20_ModoAberturaEnum ModoAbertura
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027080)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027080)]
            [param: In]
            set;
        }

        [DispId(1745027079)]
        public virtual extern ProBtr20_EsperaEnum Espera
        {
            // Read and write share id 1745027079, which keeps them on one component property.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027079)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027079)]
            [param: In]
            set;
        }

        /// <summary>
        /// Read-only and 32-bit, so counts above 2147483647 cannot be reported through this
        /// property.
        /// </summary>
        [DispId(1745027078)]
        public virtual extern int QuantidadeRegistros
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027078)]
            get;
        }

        /// <summary>
        /// A 16-bit signed value, so the largest size it can report is 32767.
        /// </summary>
        [DispId(1745027077)]
        public virtual extern short TamanhoBuffer
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027077)]
            get;
        }

        /// <summary>
        /// A read-only string returned as a BSTR from the component.
        /// </summary>
        [DispId(1745027076)]
        public virtual extern string VersaoBtrieve
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027076)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027075)]
        public virtual extern byte QuantidadeChaves
        {
            // A byte, so it reports at most 255 keys, the same range that NumeroChave accepts.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027075)]
            get;
        }

        /// <summary>
        /// 1745027072 is 0x68030000, the lowest property id here; the others count up from it, and
        /// Erro is at 0x6803000d.
        /// </summary>
        [DispId(1745027072)]
        public virtual extern bool ArquivoAberto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027072)]
            get;
        }

        /// <summary>
        /// C# callers write obj[n] to read it. IndexerName keeps TamanhoChave as the member name
        /// that late-bound and other-language callers see.
        /// </summary>
        [IndexerName("TamanhoChave")]
        [DispId(1745027074)]
        public virtual extern short this[[In] byte v_bNumeroChave]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027074)]
            get;
        }

        /// <summary>
        /// The runtime supplies add and remove. A handler added here is connected to the
        /// component's outgoing interface named in ComSourceInterfaces, whose trailing double null
        /// ends that name list.
        /// </summary>
        public virtual extern event __clsProBtr20_OnErroEventHandler OnErro;
    }
}

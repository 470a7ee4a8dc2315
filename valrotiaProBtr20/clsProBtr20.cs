/*
 * Declares a hidden COM interface whose members are all implemented by an unmanaged COM object,
 * with no managed bodies. The CoClass attribute lets C# write new clsProBtr20() and receive a
 * clsProBtr20Class instance typed as this interface. Values set through properties such as Buffer,
 * Chave and NumeroChave are kept inside that object, so they carry over between later calls on the
 * same instance. The interface also inherits __clsProBtr20_Event.
 */
namespace valrotiaProBtr20
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// The Guid is the interface ID used for QueryInterface against the registered component, so it
	/// must match the component's type library exactly.
	/// </summary>
	[Guid("DC9956A2-20F4-45E4-AA1B-91E8D87D77B5")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComImport]
	[CoClass(typeof(clsProBtr20Class))]
	public interface clsProBtr20 : __clsProBtr20_Event
	{
		/// <summary>
		/// The getter returns a COM interface pointer, which the runtime wraps so it can be used as
		/// clsProBtrErros.
		/// </summary>
		[DispId(1745027085)]
		clsProBtrErros Erro
		{
			[DispId(1745027085)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// The getter and setter share one DispId, as a COM property get/put pair does. Strings
		/// cross the boundary as BSTRs in both directions.
		/// </summary>
		[DispId(1745027084)]
		string Buffer
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027084)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027084)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027083)]
		string Chave
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027083)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027083)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// The byte type limits this to 0–255.
		/// </summary>
		[DispId(1745027082)]
		byte NumeroChave
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027082)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027082)]
			[param: In]
			set;
		}

		[DispId(1745027081)]
		string NomeProprietario
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027081)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027081)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027080)]
		ProBtr20_ModoAberturaEnum ModoAbertura
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027080)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027080)]
			[param: In]
			set;
		}

		[DispId(1745027079)]
		ProBtr20_EsperaEnum Espera
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027079)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027079)]
			[param: In]
			set;
		}

		/// <summary>
		/// Read-only, with no setter; the value comes from the COM object on each read.
		/// </summary>
		[DispId(1745027078)]
		int QuantidadeRegistros
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027078)]
			get;
		}

		[DispId(1745027077)]
		short TamanhoBuffer
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027077)]
			get;
		}

		[DispId(1745027076)]
		string VersaoBtrieve
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027076)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027075)]
		byte QuantidadeChaves
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027075)]
			get;
		}

		/// <summary>
		/// IndexerName makes this C# indexer appear as a parameterized property named TamanhoChave
		/// to COM and other languages. C# callers write obj[n].
		/// </summary>
		[IndexerName("TamanhoChave")]
		[DispId(1745027074)]
		short this[[In] byte v_bNumeroChave]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027074)]
			get;
		}

		/// <summary>
		/// SpecialName marks this as the getter of a parameterized property QuantidadeSegmentos, so
		/// C# callers invoke it as the method get_QuantidadeSegmentos(n).
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027073)]
		[SpecialName]
		byte get_QuantidadeSegmentos([In] byte v_bNumeroChave);

		[DispId(1745027072)]
		bool ArquivoAberto
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027072)]
			get;
		}

		/// <summary>
		/// The bool return crosses COM as VARIANT_BOOL by default. The short parameters are signed
		/// 16-bit, so values above 32767 cannot be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809358)]
		bool Criar([In] [MarshalAs(UnmanagedType.BStr)] string v_sArquivo, [In] short v_iTamanhoRegistro, [In] short v_iTamanhoPagina, [In] byte v_bNumeroChaves, [In] [MarshalAs(UnmanagedType.BStr)] string v_sDefinicaoChaves);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		bool Abrir([In] [MarshalAs(UnmanagedType.BStr)] string v_sArquivo);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		bool Fechar();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809362)]
		bool Inserir();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809363)]
		bool Excluir();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809364)]
		bool Desbloquear();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809365)]
		bool Alterar();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809366)]
		bool Reiniciar();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809367)]
		bool Ler([In] ProBtr20_OperacaoLeituraEnum v_enOperacao);

		/// <summary>
		/// When the argument is omitted, the C# compiler inserts enPBMT_Normal at the call site.
		/// Changing this default only affects callers after they are recompiled.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809368)]
		bool IniciarTransacao([In] ProBtr20_ModoTransacaoEnum v_enModoTransacao = ProBtr20_ModoTransacaoEnum.enPBMT_Normal);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809369)]
		bool AbortarTransacao();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		bool FinalizarTransacao();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809371)]
		bool CriarIndice([In] byte v_bChave, [In] [MarshalAs(UnmanagedType.BStr)] string v_sDefinicaoChaves);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809372)]
		bool ExcluirIndice([In] byte v_bChave);

		/// <summary>
		/// The omitted-argument default is likewise compiled into each caller.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809373)]
		bool DefinirProprietario([In] [MarshalAs(UnmanagedType.BStr)] string v_sNomeProprietario, [In] ProBtr20_ModoBloqueioProprietarioEnum v_enModoBloqueio = ProBtr20_ModoBloqueioProprietarioEnum.enPBMBP_NegaTodoAcesso_SemCriptografia);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809374)]
		bool RemoverProprietario();

		/// <summary>
		/// This is a further parameterized-property getter, taking a key number and returning a
		/// BSTR. Its DispId sits outside the sequence of the other members, but it must still match
		/// the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027103)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ComposicaoChave([In] byte v_bNumeroChave);
	}
}

namespace valrotiaProBtr20
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// Error class for Pro Btrieve.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("valrotiaProBtr20.__clsProBtrErros\0\0")]
	[Guid("72F13CE5-B0E7-4B8A-A947-3647B3142974")]
	[ComImport]
	public class clsProBtrErrosClass : _clsProBtrErros, clsProBtrErros, __clsProBtrErros_Event
	{
		/// <summary>
		/// Extern members bind to the COM class at runtime; this class has no managed body of its
		/// own.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		public virtual extern bool LocalizarErro([In] int v_lNumeroErro);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809350)]
		public virtual extern void AdicionarErro([In] int v_lNumero, [In] [MarshalAs(UnmanagedType.BStr)] string v_sDescricao);

		public virtual extern int Numero
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		public virtual extern string Descricao
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		public virtual extern event __clsProBtrErros_OnErroEventHandler OnErro;

		public virtual extern event __clsProBtrErros_OnLocalizaErroEventHandler OnLocalizaErro;
	}
}

/*
 * Declares a COM dispatch interface with the same members and dispatch identifiers as
 * clsProUtilWindows___v0. Its Guid differs, so the runtime treats the two as unrelated interfaces.
 * A COM object cast to one of them does not have to support the other.
 */
namespace fenraRel
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// A cast to this interface succeeds only if the component implements this exact Guid.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("51AB771B-28D8-4081-9F90-DB61F102AC54")]
    [ComImport]
    public interface clsProUtilWindows___v1
    {
        /// <summary>
        /// The property and its getter use the same dispatch identifier, which must match the
        /// component's type library for late-bound lookup.
        /// </summary>
        [DispId(1745027073)]
        string Login
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1745027073)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027072)]
        string NomeComputador
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1745027072)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027076)]
        string Nome
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1745027076)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027075)]
        string ServicePack
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1745027075)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027074)]
        string Plataforma
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1745027074)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The caller reads the by-reference flag only after the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        bool VerificarProgramaInstalado([In] [MarshalAs(UnmanagedType.BStr)] string v_sNomePrograma, [In] [Out] ref bool r_blInstalado);

        /// <summary>
        /// The caller passes in a string, and the component may replace it with a different BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809362)]
        bool VerificarVersaoArquivoMsi([In] [MarshalAs(UnmanagedType.BStr)] string v_sArquivo, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string r_sVersao);
    }
}

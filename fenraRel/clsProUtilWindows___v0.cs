/*
 * Declares a managed view of a COM dispatch interface implemented by a separately registered
 * component. The runtime routes each call by its dispatch identifier, so no member has a body. The
 * interface has five read-only string properties and two bool-returning methods with a
 * by-reference result.
 */
namespace fenraRel
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// This Guid must match the interface identifier the component exposes, or casting a COM object
    /// to this type fails.
    /// </summary>
    [Guid("F9083831-080F-4B64-BFA1-7A96EDF048B0")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface clsProUtilWindows___v0
    {
        [DispId(1745027073)]
        string Login
        {
            // Each BSTR result is turned into a .NET string on return.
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
        /// The bool return and the ref flag are separate values, and the component can write both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        bool VerificarProgramaInstalado([In] [MarshalAs(UnmanagedType.BStr)] string v_sNomePrograma, [In] [Out] ref bool r_blInstalado);

        /// <summary>
        /// The string travels in and back out as a BSTR, so a value the component writes replaces
        /// the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809362)]
        bool VerificarVersaoArquivoMsi([In] [MarshalAs(UnmanagedType.BStr)] string v_sArquivo, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string r_sVersao);
    }
}

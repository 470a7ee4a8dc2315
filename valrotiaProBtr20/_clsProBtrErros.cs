/*
 * Declares a dual COM interface with two calls: LocalizarErro sends an integer and gets a bool
 * back, and AdicionarErro sends an integer with a BSTR description and returns nothing. Without
 * PreserveSig, a failing HRESULT from either throws COMException.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComImport]
    [Guid("0F2146A7-2327-49D9-9E3A-FE0B649954AB")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _clsProBtrErros
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030002)]
        bool LocalizarErro([In] int v_lNumeroErro);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030006)]
        void AdicionarErro([In] int v_lNumero, [MarshalAs(UnmanagedType.BStr), In] string v_sDescricao);
    }
}

/*
 * Declares a second dispatch-only event interface with two members, OnErro at DispId 1 and
 * OnLocalizaErro at DispId 2, each taking an integer and a BSTR string.
 * __clsProBtrErros_SinkHelper implements it and relays each call to its own delegate.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComImport]
    [Guid("FA9D5C57-9355-4A18-889F-A4D9089FA6BE")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __clsProBtrErros
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(1)]
        void OnErro([In] int v_lNumero, [MarshalAs(UnmanagedType.BStr), In] string v_sDescricao);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void OnLocalizaErro([In] int v_lNumero, [MarshalAs(UnmanagedType.BStr), In] string v_sDescricao);
    }
}

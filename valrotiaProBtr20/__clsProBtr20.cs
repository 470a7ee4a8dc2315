/*
 * Declares a dispatch-only COM event interface whose single member, OnErro, passes an integer and
 * a BSTR string; __clsProBtr20_SinkHelper implements it to receive those calls in .NET.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("4EA84035-8CA8-49B1-9698-EA6EFD55B635")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface __clsProBtr20
    {
        /// <summary>
        /// The COM caller invokes this by DispId 1, so renumbering it breaks delivery.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void OnErro([In] int v_lNumero, [MarshalAs(UnmanagedType.BStr), In] string v_sDescricao);
    }
}

/*
 * Delegate type matching OnErro, which __clsProBtr20_SinkHelper stores and invokes.
 */
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComVisible(false)]
    public delegate void __clsProBtr20_OnErroEventHandler([In] int v_lNumero, [In, MarshalAs(UnmanagedType.BStr)] string v_sDescricao);
}

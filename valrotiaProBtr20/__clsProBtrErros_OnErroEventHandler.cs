/*
 * Delegate matching __clsProBtrErros.OnErro; __clsProBtrErros_SinkHelper holds one in
 * m_OnErroDelegate.
 */
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComVisible(false)]
    public delegate void __clsProBtrErros_OnErroEventHandler([In] int v_lNumero, [MarshalAs(UnmanagedType.BStr), In] string v_sDescricao);
}

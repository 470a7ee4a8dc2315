/*
 * Delegate matching __clsProBtrErros.OnLocalizaErro, held by __clsProBtrErros_SinkHelper in
 * m_OnLocalizaErroDelegate.
 */
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ComVisible(false)]
    public delegate void __clsProBtrErros_OnLocalizaErroEventHandler([In] int v_lNumero, [MarshalAs(UnmanagedType.BStr), In] string v_sDescricao);
}

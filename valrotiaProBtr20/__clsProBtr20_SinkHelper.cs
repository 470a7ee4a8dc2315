/*
 * Receives OnErro calls through __clsProBtr20 and forwards them to m_OnErroDelegate; when no
 * delegate is set, the call does nothing.
 */
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProBtr20_SinkHelper : __clsProBtr20
    {
        public __clsProBtr20_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;

        public void OnErro(int v_lNumero, string v_sDescricao)
        {
            // Without this check an unassigned delegate would throw NullReferenceException inside
            // the COM callback.
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate(v_lNumero, v_sDescricao);
                return;
            }
        }

        internal __clsProBtr20_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }
    }
}

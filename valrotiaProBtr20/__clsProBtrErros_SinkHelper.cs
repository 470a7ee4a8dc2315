/*
 * Receives both __clsProBtrErros calls and forwards each to its own delegate field, so OnErro and
 * OnLocalizaErro can be handled separately; either call is dropped while its delegate is null.
 */
using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProBtrErros_SinkHelper : __clsProBtrErros
    {
        public __clsProBtrErros_OnErroEventHandler m_OnErroDelegate;
        public __clsProBtrErros_OnLocalizaErroEventHandler m_OnLocalizaErroDelegate;
        public int m_dwCookie;

        public void OnErro(int v_lNumero, string v_sDescricao)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate(v_lNumero, v_sDescricao);
                return;
            }
        }

        public void OnLocalizaErro(int v_lNumero, string v_sDescricao)
        {
            if (m_OnLocalizaErroDelegate != null)
            {
                m_OnLocalizaErroDelegate(v_lNumero, v_sDescricao);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create a sink; it starts with no handlers
        /// and a zero cookie.
        /// </summary>
        internal __clsProBtrErros_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
            m_OnLocalizaErroDelegate = null;
        }
    }
}

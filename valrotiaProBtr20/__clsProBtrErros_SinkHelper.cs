using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    /// <summary>
    /// Forwards both error events to whichever delegates were attached; each is checked on its own.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface((short) 0)]
    public sealed class __clsProBtrErros_SinkHelper : __clsProBtrErros
    {
        public __clsProBtrErros_OnErroEventHandler m_OnErroDelegate;
        public __clsProBtrErros_OnLocalizaErroEventHandler m_OnLocalizaErroDelegate;
        /// <summary>
        /// Holds the connection cookie; zero means not yet connected.
        /// </summary>
        public int m_dwCookie;

        public void OnErro(int a, string b)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate(a, b);
                return;
            }
        }

        public void OnLocalizaErro(int a, string b)
        {
            // With no subscriber the event is dropped, with no error.
            if (m_OnLocalizaErroDelegate != null)
            {
                m_OnLocalizaErroDelegate(a, b);
                return;
            }
        }

        internal __clsProBtrErros_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
            m_OnLocalizaErroDelegate = null;
        }
    }
}

/*
 * Eight near-identical sealed classes each implement one error-event interface and pass its OnErro
 * call, an integer code and a message, to one public delegate field. The owning code creates an
 * instance through the internal constructor, which only code in this assembly can call. It then
 * sets m_OnErroDelegate, and whoever holds the interface calls OnErro. If no delegate is set, the
 * call does nothing. m_dwCookie starts at 0, and nothing in these classes reads or changes it.
 */
namespace fenraRel
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None makes COM clients see only the implemented interface, with no
    /// generated class interface. FHidden keeps the type out of type-library browsers. Every helper
    /// below carries the same pair of attributes.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilHora_SinkHelper : __clsProUtilHora
    {
        public void OnErro(int lErro, string sMensagem)
        {
            // Because of this null check, an error raised before any handler is attached is
            // dropped rather than throwing NullReferenceException.
            if (m_OnErroDelegate != null)
            {
                // Invoking a multicast delegate calls each attached handler in order. If one
                // handler throws, the rest are skipped and the exception reaches the caller of
                // OnErro.
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilHora_SinkHelper()
        {
            // The helper starts with cookie 0 and no handler, so the owner must fill both public
            // fields after construction.
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        /// <summary>
        /// This is a public field, not an event, so any holder can assign it outright and discard
        /// handlers that were combined earlier.
        /// </summary>
        public __clsProUtilHora_OnErroEventHandler m_OnErroDelegate;
        /// <summary>
        /// Only the owner stores a value here, since nothing in this class uses it.
        /// </summary>
        public int m_dwCookie;
    }


    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilArquivos_SinkHelper : __clsProUtilArquivos
    {
        /// <summary>
        /// The code and message are forwarded unchanged, exactly as in __clsProUtilHora_SinkHelper.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilArquivos_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilArquivos_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }


    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilData_SinkHelper : __clsProUtilData
    {
        /// <summary>
        /// The same forwarding applies, so an unset delegate silently swallows the error.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilData_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilData_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }


    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilPervasive_SinkHelper : __clsProUtilPervasive
    {
        /// <summary>
        /// The error code reaches the handler as given, whether it is zero or negative, with no
        /// filtering here.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilPervasive_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilPervasive_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }


    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilImpressoras_SinkHelper : __clsProUtilImpressoras
    {
        /// <summary>
        /// A null sMensagem is passed straight through, so handlers must allow for it.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilImpressoras_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilImpressoras_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }


    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilRegistroWin_SinkHelper : __clsProUtilRegistroWin
    {
        /// <summary>
        /// The call runs synchronously on the caller's thread, so a slow handler delays whoever
        /// raised the error.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilRegistroWin_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilRegistroWin_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }


    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilTerService_SinkHelper : __clsProUtilTerService
    {
        /// <summary>
        /// This helper shares one pattern with the others: check the delegate, then forward both
        /// arguments.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilTerService_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilTerService_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }


    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilInscEst_SinkHelper : __clsProUtilInscEst
    {
        /// <summary>
        /// When m_OnErroDelegate is null the method returns immediately, and every argument is
        /// ignored.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilInscEst_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }


        public __clsProUtilInscEst_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
    }
}

using System.Runtime.InteropServices;
namespace fenraRel
{
    /// <summary>
    /// The type is hidden from type-library browsers. With ClassInterfaceType.None no class
    /// interface is generated, so COM reaches this object only through the interface it implements.
    /// The six sink classes below repeat this pattern, each for its own interface.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilWindows_SinkHelper : __clsProUtilWindows
    {
        /// <summary>
        /// This is the handler that receives OnErro calls. While it is null, the sink drops every
        /// call silently.
        /// </summary>
        public __clsProUtilWindows_OnErroEventHandler m_OnErroDelegate;
        /// <summary>
        /// This is set to 0 in the constructor. Nothing in this class reads it or changes it
        /// afterward.
        /// </summary>
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            // Without this guard, invoking a null delegate would throw a NullReferenceException
            // back into whoever raised the error.
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            // The error number and description pass through unchanged, so OnErro(5, "x") reaches
            // the handler as (5, "x"). Any exception the handler throws propagates to the caller.
            this.m_OnErroDelegate(numero, descricao);
        }
        /// <summary>
        /// The constructor is internal, so only this assembly can create a sink. Each sink starts
        /// with no handler and a cookie of 0.
        /// </summary>
        internal __clsProUtilWindows_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilCpfCnpj_SinkHelper : __clsProUtilCpfCnpj
    {
        /// <summary>
        /// This field has the same role as in the Windows sink, but its delegate type belongs to
        /// this interface, so handlers cannot be shared between sinks.
        /// </summary>
        public __clsProUtilCpfCnpj_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            // With no handler attached, the error is discarded and nothing is reported.
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            this.m_OnErroDelegate(numero, descricao);
        }
        internal __clsProUtilCpfCnpj_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilPastas_SinkHelper : __clsProUtilPastas
    {
        /// <summary>
        /// Assigning this field replaces any earlier handler rather than adding to it.
        /// </summary>
        public __clsProUtilPastas_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            // The handler runs synchronously, so OnErro returns only after the handler has
            // finished.
            this.m_OnErroDelegate(numero, descricao);
        }
        internal __clsProUtilPastas_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilInstalacao_SinkHelper : __clsProUtilInstalacao
    {
        /// <summary>
        /// Like the other sinks, this one starts unhooked until this field is set.
        /// </summary>
        public __clsProUtilInstalacao_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            this.m_OnErroDelegate(numero, descricao);
        }
        /// <summary>
        /// This constructor resets the same two fields as the sinks above.
        /// </summary>
        internal __clsProUtilInstalacao_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsProUtilPropArq_SinkHelper : __clsProUtilPropArq
    {
        /// <summary>
        /// Error calls for the PropArq interface arrive through this delegate.
        /// </summary>
        public __clsProUtilPropArq_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            // The arguments are forwarded as received, with no validation or translation.
            this.m_OnErroDelegate(numero, descricao);
        }
        internal __clsProUtilPropArq_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilFormulario_SinkHelper : __clsProUtilFormulario
    {
        /// <summary>
        /// Setting this field back to null stops delivery but keeps the sink object alive.
        /// </summary>
        public __clsProUtilFormulario_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            // The handler gets exactly the values the caller supplied.
            this.m_OnErroDelegate(numero, descricao);
        }
        internal __clsProUtilFormulario_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsDotNetRequisitos_SinkHelper : __clsDotNetRequisitos
    {
        /// <summary>
        /// This is the last of the sinks and has the same null-tolerant behaviour as the others.
        /// </summary>
        public __clsDotNetRequisitos_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;
        public void OnErro(int numero, string descricao)
        {
            if (this.m_OnErroDelegate == null)
            {
                return;
            }
            // An exception thrown here is not caught in the sink.
            this.m_OnErroDelegate(numero, descricao);
        }
        /// <summary>
        /// Callers outside this assembly cannot construct this sink directly.
        /// </summary>
        internal __clsDotNetRequisitos_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnErroDelegate = null;
        }
    }
}

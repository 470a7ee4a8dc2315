/*
 * Lets managed code receive the OnErro callback that COM classes of this library fire through
 * IDispatch. A COM source calls OnErro with DispId 1 on a sink. The sink helper classes near the
 * end implement the matching source interface and hand the error number and message to the
 * delegate stored in their m_OnErroDelegate field, doing nothing when that field is null. The
 * _Event interfaces give managed subscribers add_OnErro and remove_OnErro, which the runtime
 * routes to the provider type named in each ComEventInterface attribute. Every source interface,
 * delegate and sink helper here uses the same two parameters, an int then a BStr string, in that
 * order.
 */
using System.Runtime.InteropServices;

namespace fenraRel
{
    // Outgoing event interfaces of the library's classes, their handler delegates and, for the
    // classes whose event providers are declared here, the managed views that those providers
    // implement. A source interface carries the IID that its provider asks the connection point
    // for, where the provider names one.
    [ComImport, Guid("F5B9A33C-1CED-4EFC-A226-D031A16B08D2")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsComplArq
    {
        /// <summary>
        /// DispId 1 is the id a late-bound source passes to IDispatch::Invoke for this event, so
        /// renumbering it would leave the callback unmatched, while the method name plays no part
        /// in that call.
        /// </summary>
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    /// <summary>
    /// ComVisible(false) keeps the delegate out of what COM sees. Its parameters match OnErro one
    /// for one, so a sink can pass the event's arguments straight through without conversion.
    /// </summary>
    [ComVisible(false)]
    public delegate void __clsComplArq_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    /// <summary>
    /// ComEventInterface pairs this managed view with the source interface and the provider type.
    /// When a subscriber calls add_OnErro or remove_OnErro on a COM object cast to this interface,
    /// the runtime hands the call to that provider.
    /// </summary>
    [ComEventInterface(typeof(__clsComplArq), typeof(__clsComplArq_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsComplArq_Event
    {
        /// <summary>
        /// Only the delegate type declared for this same class fits here. A handler built as
        /// another class's OnErro delegate will not convert, even though the signatures are
        /// identical.
        /// </summary>
        void add_OnErro(__clsComplArq_OnErroEventHandler value);

        void remove_OnErro(__clsComplArq_OnErroEventHandler value);
    }

    /// <summary>
    /// Unlike the source interfaces that carry a Guid, this one has no ComImport or Guid attribute
    /// and no _Event view in this file. It keeps the same IDispatch-only, hidden and non-extensible
    /// flags as the others.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsDotNetRequisitos
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsDotNetRequisitos_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    /// <summary>
    /// FHidden keeps this interface out of the default view of type library browsers.
    /// FNonExtensible states that no members are added to it at run time, so the single OnErro
    /// member is the whole contract.
    /// </summary>
    [ComImport, Guid("7283FE0E-A065-48CB-A41D-C4601AF8D6BE")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilArquivos
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilArquivos_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    /// <summary>
    /// Here too the provider type named in the attribute does the connection work. This interface
    /// supplies only the add and remove signatures that the C# event syntax maps onto.
    /// </summary>
    [ComEventInterface(typeof(__clsProUtilArquivos), typeof(__clsProUtilArquivos_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilArquivos_Event
    {
        void add_OnErro(__clsProUtilArquivos_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilArquivos_OnErroEventHandler value);
    }

    [ComImport, Guid("799FEDA8-1AFD-4D23-BAE2-0EED78B40BBB")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilBaseDados
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilBaseDados_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilBaseDados), typeof(__clsProUtilBaseDados_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilBaseDados_Event
    {
        void add_OnErro(__clsProUtilBaseDados_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilBaseDados_OnErroEventHandler value);
    }

    /// <summary>
    /// Like __clsDotNetRequisitos, this source interface and its delegate stand without a Guid or
    /// _Event view here. __clsProUtilFormulario, __clsProUtilInscEst, __clsProUtilInstalacao,
    /// __clsProUtilPastas, __clsProUtilPropArq and __clsProUtilWindows take the same shape.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilCpfCnpj
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilCpfCnpj_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComImport, Guid("1A481D1E-E8E9-447E-B6A6-FB180A90DA99")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilData
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilData_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilData), typeof(__clsProUtilData_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilData_Event
    {
        void add_OnErro(__clsProUtilData_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilData_OnErroEventHandler value);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilFormulario
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilFormulario_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    /// <summary>
    /// The Guid ties this interface to the IID the COM class uses for its outgoing events. It has
    /// to match the type library for a connection to be made.
    /// </summary>
    [ComImport, Guid("5E71655B-39A6-4F08-B36B-60E7B3457921")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilHora
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilHora_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilHora), typeof(__clsProUtilHora_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilHora_Event
    {
        void add_OnErro(__clsProUtilHora_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilHora_OnErroEventHandler value);
    }

    [ComImport, Guid("5A81C6AE-EBBA-4EC4-AE9D-9B3E6132B6FC")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilImpressoras
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilImpressoras_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilImpressoras), typeof(__clsProUtilImpressoras_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilImpressoras_Event
    {
        void add_OnErro(__clsProUtilImpressoras_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilImpressoras_OnErroEventHandler value);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilInscEst
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilInscEst_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilInstalacao
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilInstalacao_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComImport, Guid("5C717256-25F3-4AC3-B4DF-0B0A26C4C0D4")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilOutros
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilOutros_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilOutros), typeof(__clsProUtilOutros_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilOutros_Event
    {
        void add_OnErro(__clsProUtilOutros_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilOutros_OnErroEventHandler value);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilPastas
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilPastas_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    /// <summary>
    /// Same pattern as the other sources with a Guid. Here the Guid, the DispId and the BStr
    /// marshaling of the message together have to agree with what the COM class sends.
    /// </summary>
    [ComImport, Guid("00C642C1-FA47-48D0-AD05-B762756EC11A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilPervasive
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilPervasive_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilPervasive), typeof(__clsProUtilPervasive_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilPervasive_Event
    {
        void add_OnErro(__clsProUtilPervasive_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilPervasive_OnErroEventHandler value);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilPropArq
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilPropArq_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComImport, Guid("CDE6D209-9BBA-4638-81E8-352A528BFF45")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilRegistroWin
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilRegistroWin_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilRegistroWin), typeof(__clsProUtilRegistroWin_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilRegistroWin_Event
    {
        void add_OnErro(__clsProUtilRegistroWin_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilRegistroWin_OnErroEventHandler value);
    }

    [ComImport, Guid("F3CE06CE-B1F2-4DCA-AD57-2DD133A1B0ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilTerService
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilTerService_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilTerService), typeof(__clsProUtilTerService_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilTerService_Event
    {
        void add_OnErro(__clsProUtilTerService_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilTerService_OnErroEventHandler value);
    }

    [ComImport, Guid("E734C9D3-E510-45FF-A97E-A3CA81F4CEDA")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilValor
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilValor_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    [ComEventInterface(typeof(__clsProUtilValor), typeof(__clsProUtilValor_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __clsProUtilValor_Event
    {
        void add_OnErro(__clsProUtilValor_OnErroEventHandler value);

        void remove_OnErro(__clsProUtilValor_OnErroEventHandler value);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsProUtilWindows
    {
        [DispId(1)]
        void OnErro([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);
    }

    [ComVisible(false)]
    public delegate void __clsProUtilWindows_OnErroEventHandler([In] int lErro, [In, MarshalAs(UnmanagedType.BStr)] string sMensagem);

    /// <summary>
    /// ClassInterface None means COM sees only the __clsComplArq interface on this sink. The source
    /// can therefore reach OnErro only through that interface and its DispId.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsComplArq_SinkHelper : __clsComplArq
    {
        /// <summary>
        /// Holds the handler to run. Because it is one delegate field, a combined delegate calls
        /// each of its handlers in order, and setting the field to null silences the sink.
        /// </summary>
        public __clsComplArq_OnErroEventHandler m_OnErroDelegate;
        /// <summary>
        /// Starts at 0 in the constructor; nothing in this file sets it to another value.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// For example, a source firing OnErro(5, "x") runs the stored delegate with 5 and "x". An
        /// exception thrown by the handler leaves through this call back toward the COM source.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            // With no handler stored, the event is dropped without error, so an early callback
            // before a handler is attached is simply lost.
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly can create sinks. Both fields
        /// start empty, and events are forwarded only after a handler is stored.
        /// </summary>
        internal __clsComplArq_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }
    }

    /// <summary>
    /// Forwards events exactly as the __clsComplArq sink does, for the BaseDados source. Its
    /// delegate field accepts only the BaseDados handler type.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilBaseDados_SinkHelper : __clsProUtilBaseDados
    {
        public __clsProUtilBaseDados_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;

        /// <summary>
        /// Same null check and pass-through as the other sinks, so an unset handler drops the error
        /// and a set one receives both arguments unchanged.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilBaseDados_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }
    }

    /// <summary>
    /// Sink for the __clsProUtilOutros source, with the same public delegate and cookie fields and
    /// the same empty start.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilOutros_SinkHelper : __clsProUtilOutros
    {
        public __clsProUtilOutros_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;

        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilOutros_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }
    }

    /// <summary>
    /// Sink for the __clsProUtilValor source. Like the other three sinks, it has no behaviour
    /// beyond forwarding to its single delegate.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __clsProUtilValor_SinkHelper : __clsProUtilValor
    {
        public __clsProUtilValor_OnErroEventHandler m_OnErroDelegate;
        public int m_dwCookie;

        /// <summary>
        /// The arguments arrive already marshaled from the source's BStr into a managed string
        /// before they reach this method.
        /// </summary>
        public void OnErro(int lErro, string sMensagem)
        {
            if (m_OnErroDelegate != null)
            {
                m_OnErroDelegate.Invoke(lErro, sMensagem);
            }
        }

        internal __clsProUtilValor_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnErroDelegate = null;
        }
    }

    /// <summary>
    /// Declares no members. clsProUsubClass lists it among its interfaces together with clsProUsub.
    /// </summary>
    public interface _clsProUsub
    {
    }

    /// <summary>
    /// Inherits _clsProUsub and adds no members, so any clsProUsub is also a _clsProUsub.
    /// </summary>
    public interface clsProUsub : _clsProUsub
    {
    }
}

/*
 * Bridges the OnErro event of a COM object to add and remove calls. The first add_OnErro runs Init
 * to find the connection point. Each add then advises a new sink helper and keeps it, with its
 * cookie, in a shared list. remove_OnErro unadvises the first helper whose delegate is equal to
 * the one given. Removing the last helper releases the connection point and resets both fields, so
 * a later add starts over. Both calls lock on the instance.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilArquivos_EventProvider : __clsProUtilArquivos_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilArquivos_OnErroEventHandler handler)
        {
            // Locking on the instance keeps the helper list and the connection point consistent
            // between concurrent add and remove calls.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilArquivos_SinkHelper helper = new __clsProUtilArquivos_SinkHelper();
                int pdwCookie = 0;
                // Advise returns the cookie that Unadvise needs later; if it throws, the helper is
                // never added to the list.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_OnErroDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        private void Init()
        {
            IConnectionPoint connectionPoint = null;
            // This must match an event interface the COM object exposes, or FindConnectionPoint
            // fails.
            Guid riid = new Guid("7283fe0e-a065-48cb-a41d-c4601af8d6be");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilArquivos_OnErroEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int lastIndex = this.m_aEventSinkHelpers.Count - 1;
                    int index = 0;
                    while (index <= lastIndex)
                    {
                        __clsProUtilArquivos_SinkHelper helper = (__clsProUtilArquivos_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Only the first equal delegate is removed, so a handler added twice needs
                        // two removes.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // lastIndex was taken before RemoveAt, so it is 0 only when one helper
                            // was listed; then everything is released and the next add runs Init
                            // again.
                            if (lastIndex < 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                        index++;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public __clsProUtilArquivos_EventProvider(object targetObject)
        {
            // A target that does not implement IConnectionPointContainer makes this cast throw.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Invokes the non-public Finalize through reflection, then stops the garbage collector
            // from running it a second time.
            typeof(__clsProUtilArquivos_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

/*
 * Subscribes .NET handlers to the OnErro events of a COM object through its connection point. Init
 * runs lazily on the first add, and again after the last remove. Each add advises a new sink
 * helper holding the handler and records its cookie in the list. Each remove unadvises one
 * matching helper. When none remain, the connection point is released and the fields are reset to
 * null. Add and remove run under a lock on the instance, which keeps these two fields in step.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilPervasive_EventProvider : __clsProUtilPervasive_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilPervasive_OnErroEventHandler handler)
        {
            // The lock ensures the null check, Init and the list update happen as one step.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilPervasive_SinkHelper helper = new __clsProUtilPervasive_SinkHelper();
                int pdwCookie = 0;
                // The cookie from Advise is stored on the helper so remove_OnErro can unadvise
                // exactly this sink.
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
            // This identifier has to match an event interface of the target, otherwise
            // FindConnectionPoint fails.
            Guid riid = new Guid("00c642c1-fa47-48d0-ad05-b762756ec11a");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilPervasive_OnErroEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // When no handler is registered, the list is null and nothing happens.
                if (this.m_aEventSinkHelpers != null)
                {
                    int lastIndex = this.m_aEventSinkHelpers.Count - 1;
                    int index = 0;
                    while (index <= lastIndex)
                    {
                        __clsProUtilPervasive_SinkHelper helper = (__clsProUtilPervasive_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Only the first helper whose delegate equals the handler is removed.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: Count 1 gives lastIndex 0, so the point is released; Count
                            // 2 gives 1, so it is kept.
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

        public __clsProUtilPervasive_EventProvider(object targetObject)
        {
            // The cast throws when the target lacks IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Invokes Finalize by reflection, then SuppressFinalize prevents a second call from
            // the garbage collector.
            typeof(__clsProUtilPervasive_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

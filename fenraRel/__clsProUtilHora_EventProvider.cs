/*
 * Exposes the OnErro event of a COM object through add_OnErro and remove_OnErro. On the first add,
 * Init finds the connection point for the event interface. Each handler then gets its own sink
 * helper, advised to that point and kept with its cookie in a list. Removing a handler unadvises
 * its helper. When the list would become empty, the connection point is released and both fields
 * go back to null, so the next add looks it up again. Both calls run under a lock on the instance.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilHora_EventProvider : __clsProUtilHora_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilHora_OnErroEventHandler handler)
        {
            // Add and remove both lock the instance, so the list and the connection point change
            // together.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilHora_SinkHelper helper = new __clsProUtilHora_SinkHelper();
                int pdwCookie = 0;
                // If Advise throws, the helper is never added to the list; on success, the cookie
                // identifies this subscription.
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
            // The interface identifier must name an event interface the target exposes, or
            // FindConnectionPoint fails.
            Guid riid = new Guid("5e71655b-39a6-4f08-b36b-60e7b3457921");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // A fresh empty list is created each time a connection point is found.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilHora_OnErroEventHandler handler)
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
                        __clsProUtilHora_SinkHelper helper = (__clsProUtilHora_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Only the first helper with an equal delegate is removed; duplicates need
                        // one remove each.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Because lastIndex predates RemoveAt, a value of 0 means the removed
                            // helper was the only one.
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

        public __clsProUtilHora_EventProvider(object targetObject)
        {
            // This cast throws if the target does not implement IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Runs Finalize through reflection, then suppresses finalization so it does not run
            // twice.
            typeof(__clsProUtilHora_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

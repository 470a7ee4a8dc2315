/*
 * Bridges add and remove of the OnErro handler to a COM connection point. The first add calls
 * Init, which finds the connection point and starts an empty helper list. Each handler is then
 * advised through its own sink helper, and the cookie is kept for removal. remove_OnErro unadvises
 * the first helper with an equal delegate. Removing the final helper releases the connection point
 * and nulls both fields, so a later add begins again with Init. A lock on the instance guards
 * every step.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilTerService_EventProvider : __clsProUtilTerService_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilTerService_OnErroEventHandler handler)
        {
            // Locking on the instance serializes subscription changes, so the lazy Init cannot
            // race.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilTerService_SinkHelper helper = new __clsProUtilTerService_SinkHelper();
                int pdwCookie = 0;
                // Advise hands back the cookie used later by Unadvise; if it throws, nothing is
                // added.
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
            // FindConnectionPoint fails unless the target exposes an event interface with this
            // identifier.
            Guid riid = new Guid("f3ce06ce-b1f2-4dca-ad57-2dd133a1b0ed");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilTerService_OnErroEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means nothing is subscribed, and the method returns without effect.
                if (this.m_aEventSinkHelpers != null)
                {
                    int lastIndex = this.m_aEventSinkHelpers.Count - 1;
                    int index = 0;
                    while (index <= lastIndex)
                    {
                        __clsProUtilTerService_SinkHelper helper = (__clsProUtilTerService_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Only the first equal delegate is removed, so a handler added twice must
                        // be removed twice.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: with one listed helper, lastIndex is 0, so release happens;
                            // with two, lastIndex is 1 and the point stays.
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

        public __clsProUtilTerService_EventProvider(object targetObject)
        {
            // The cast throws if the target is not an IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Finalize is invoked through reflection, and SuppressFinalize then prevents the
            // collector from running it again.
            typeof(__clsProUtilTerService_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

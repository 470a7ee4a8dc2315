/*
 * Turns .NET add and remove calls into COM connection point subscriptions for the OnErro event.
 * The constructor keeps the target as a connection point container. The first add runs Init to
 * find the connection point and create the helper list. Each handler is wrapped in a sink helper,
 * advised, and stored with its cookie. remove_OnErro unadvises the first helper with an equal
 * delegate; when that helper was the last one, it releases the connection point and clears both
 * fields. A lock on the instance guards all of this.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilImpressoras_EventProvider : __clsProUtilImpressoras_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilImpressoras_OnErroEventHandler handler)
        {
            // Locking on the instance serializes add and remove, so Init cannot run twice at once.
            Monitor.Enter(this);
            try
            {
                // Null before the first add and after the last remove, so Init runs in either
                // case.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilImpressoras_SinkHelper helper = new __clsProUtilImpressoras_SinkHelper();
                int pdwCookie = 0;
                // Advise returns the cookie needed for Unadvise; a throw here leaves the list
                // unchanged.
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
            Guid riid = new Guid("5a81c6ae-ebba-4ec4-ae9d-9b3e6132b6fc");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilImpressoras_OnErroEventHandler handler)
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
                        __clsProUtilImpressoras_SinkHelper helper = (__clsProUtilImpressoras_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Equals decides the match, and the loop stops at the first one, so
                        // repeated handlers must be removed repeatedly.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // lastIndex is Count minus one from before the removal, so a list of
                            // one gives 0 and triggers the release.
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

        public __clsProUtilImpressoras_EventProvider(object targetObject)
        {
            // The cast throws when the target is not an IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Finalize is reached through reflection, and SuppressFinalize then stops the
            // collector from calling it again.
            typeof(__clsProUtilImpressoras_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

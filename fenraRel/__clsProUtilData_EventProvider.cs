/*
 * Connects .NET add and remove calls to the OnErro connection point of a COM object. Init looks up
 * the connection point lazily, on the first add after construction or after the last remove. Each
 * added handler is wrapped in a sink helper that is advised to the source and stored with its
 * cookie. remove_OnErro finds the first matching helper, unadvises it and, if it was the only one,
 * releases the connection point and nulls both fields. Every change happens under a lock on the
 * instance.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilData_EventProvider : __clsProUtilData_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilData_OnErroEventHandler handler)
        {
            // The lock makes the lazy Init and the list update one step, so two threads cannot
            // both initialize.
            Monitor.Enter(this);
            try
            {
                // m_ConnectionPoint is null before the first add and again after the last remove.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilData_SinkHelper helper = new __clsProUtilData_SinkHelper();
                int pdwCookie = 0;
                // The cookie returned here is what remove_OnErro later passes to Unadvise.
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
            Guid riid = new Guid("1a481d1e-e8e9-447e-b6a6-fb180a90da99");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilData_OnErroEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // The list is null when no handler is registered, so the call then does nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    int lastIndex = this.m_aEventSinkHelpers.Count - 1;
                    int index = 0;
                    while (index <= lastIndex)
                    {
                        __clsProUtilData_SinkHelper helper = (__clsProUtilData_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Delegates are compared with Equals, and the method returns after the
                        // first match.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: with one helper, Count is 1 and lastIndex is 0, so the
                            // connection point is released; with three helpers, lastIndex is 2 and
                            // it stays.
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

        public __clsProUtilData_EventProvider(object targetObject)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Calls the non-public Finalize by reflection, then SuppressFinalize keeps the
            // collector from calling it again.
            typeof(__clsProUtilData_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

/*
 * Maps add and remove of the OnErro handler onto a COM object's connection point. The constructor
 * stores the target as a container, and Init later asks it for the connection point on the first
 * add. Each added handler becomes a sink helper that is advised and kept with its cookie.
 * remove_OnErro takes out the first helper with an equal delegate and unadvises it. If that
 * empties the list, it releases the connection point and nulls both fields, so the next add
 * initializes again. The instance is locked throughout.
 */
namespace fenraRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    [ComVisible(false)]
    internal sealed partial class __clsProUtilRegistroWin_EventProvider : __clsProUtilRegistroWin_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        public void add_OnErro(__clsProUtilRegistroWin_OnErroEventHandler handler)
        {
            // Both add and remove lock the instance so the connection point and the list never
            // disagree.
            Monitor.Enter(this);
            try
            {
                // The field is null at first and after the last remove, and either case leads to
                // Init.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsProUtilRegistroWin_SinkHelper helper = new __clsProUtilRegistroWin_SinkHelper();
                int pdwCookie = 0;
                // If Advise throws, the helper stays out of the list; otherwise its cookie records
                // the subscription.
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
            // This must be an event interface the target exposes, or FindConnectionPoint fails.
            Guid riid = new Guid("cde6d209-9bba-4638-81e8-352a528bff45");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_OnErro(__clsProUtilRegistroWin_OnErroEventHandler handler)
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
                        __clsProUtilRegistroWin_SinkHelper helper = (__clsProUtilRegistroWin_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Matching uses Equals, and only the first match is removed.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // lastIndex was computed before RemoveAt, so it is 0 only if the
                            // removed helper was the single entry.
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

        public __clsProUtilRegistroWin_EventProvider(object targetObject)
        {
            // This throws if the target object is not an IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Calls the non-public Finalize through reflection, then tells the collector not to
            // call it again.
            typeof(__clsProUtilRegistroWin_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

/*
 * Connects managed OnErro handlers to the event connection point of a COM object. The constructor
 * only keeps the target. The first add_OnErro runs Init to find the connection point, and each
 * handler then gets its own sink helper, advised separately. remove_OnErro unadvises the matching
 * helper and, once the last one is gone, releases the connection point. Both methods lock on this
 * instance while they touch the shared fields.
 */
namespace fenraRel
{
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __clsComplArq_EventProvider : __clsComplArq_Event, System.IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until Init runs, and null again after the last handler is removed, so the next add
        /// calls Init again.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            System.Guid riid;
            IConnectionPoint connectionPoint;

            // Fixed ID of the outgoing event interface whose connection point is requested from
            // the container.
            riid = new System.Guid(new byte[] { 60, 0xa3, 0xb9, 0xf5, 0xed, 0x1c, 0xfc, 0x4e, 0xa2, 0x26, 0xd0, 0x31, 0xa1, 0x6b, 8, 210 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        [PreserveSig]
        public void add_OnErro(__clsComplArq_OnErroEventHandler value)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsComplArq_SinkHelper helper = new __clsComplArq_SinkHelper();
                int pdwCookie = 0;
                // The helper itself is registered as the sink, and the cookie returned here is the
                // only handle Unadvise accepts later.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_OnErroDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        [PreserveSig]
        public void remove_OnErro(__clsComplArq_OnErroEventHandler value)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is read before RemoveAt shortens the list, and the break right after a
                    // removal keeps the stale count from being used as the loop bound.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        __clsComplArq_SinkHelper helper = (__clsComplArq_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Only the first helper with an equal delegate is removed, so a handler
                        // added twice needs two removes. A value that matches nothing changes
                        // nothing.
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // count is the size before removal. With one handler added and then
                            // removed, count is 1, so the list is now empty and the connection
                            // point is released.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public __clsComplArq_EventProvider(object targetObject)
        {
            // A target that does not implement IConnectionPointContainer fails this cast here with
            // InvalidCastException, before any event is wired.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            typeof(__clsComplArq_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}

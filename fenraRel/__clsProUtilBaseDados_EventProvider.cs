/*
 * Routes OnErro events from a COM connection point to managed delegates. The connection point and
 * the helper list stay empty until a handler is added; add_OnErro then calls Init and advises one
 * sink helper per delegate, keeping its cookie. remove_OnErro finds the helper by delegate
 * equality and unadvises it, and removing the last helper drops the connection point and the list.
 * Add and remove are serialized by a lock on the provider.
 */
namespace fenraRel
{
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __clsProUtilBaseDados_EventProvider : __clsProUtilBaseDados_Event, System.IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per added handler, in the order they were added. Null before the
        /// first add and after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            System.Guid riid;
            IConnectionPoint connectionPoint;

            // Identifies the outgoing event interface to look up.
            riid = new System.Guid(new byte[] { 0xa8, 0xed, 0x9f, 0x79, 0xfd, 0x1a, 0x23, 0x4d, 0xba, 0xe2, 14, 0xed, 120, 180, 11, 0xbb });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // A new, empty list replaces any earlier one. Init only runs while m_ConnectionPoint
            // is null, which is exactly when no helpers are held.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        [PreserveSig]
        public void add_OnErro(__clsProUtilBaseDados_OnErroEventHandler value)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Lazy setup runs on the first subscription and again after the connection
                    // point was released by a final remove.
                    this.Init();
                }
                __clsProUtilBaseDados_SinkHelper helper = new __clsProUtilBaseDados_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_OnErroDelegate = value;
                // Adding the same delegate twice produces two helpers with two separate cookies.
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        [PreserveSig]
        public void remove_OnErro(__clsProUtilBaseDados_OnErroEventHandler value)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Null when nothing was ever added or everything was removed, in which case the
                // call returns without effect.
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        __clsProUtilBaseDados_SinkHelper helper = (__clsProUtilBaseDados_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_OnErroDelegate != null) && helper.m_OnErroDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Reached only when the list held a single helper before removal, so
                            // it is now empty and both fields are reset for a fresh Init.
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

        public __clsProUtilBaseDados_EventProvider(object targetObject)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) targetObject;
        }

        public void Dispose()
        {
            // Looks up the non-public instance Finalize method by reflection and invokes it on
            // this object, then tells the runtime not to finalize it again.
            typeof(__clsProUtilBaseDados_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}

/*
 * Connects .NET event subscriptions to the COM connection points of two source objects, with one
 * provider class for each source and the same logic in both. Each provider takes the owning COM
 * object in its constructor and looks up the connection point only when the first handler is
 * added. Each added handler gets its own sink helper, which is registered with Advise, and the
 * cookie returned is stored on that helper. Removing a handler finds its helper, calls Unadvise
 * and drops it, and when the last helper goes the connection point is released so a later add
 * starts over. Adds and removes for both events on one provider lock on the same instance.
 */
#pragma warning disable 1591

namespace valrotiaProBtr20
{
    internal sealed partial class __clsProBtrErros_EventProvider : __clsProBtrErros_Event, System.IDisposable
    {
        
        /// <summary>
        /// Source object given to the constructor; Init asks it for the connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink helper per active subscription, across both events; it is null until the first
        /// add and again after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A null value here makes the next add call Init, which is how the connection is set up
        /// lazily and set up again after a full teardown.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // Interface identifier of the event interface whose connection point is requested from
            // the container.
            System.Guid riid = new System.Guid(new byte[] {87, 92, 157, 250, 85, 147, 24, 74, 136, 159, 164, 217, 8, 159, 166, 190});
            m_ConnectionPointContainer.FindConnectionPoint(ref riid, out pConnectionPoint);
            m_ConnectionPoint = pConnectionPoint;
            // A new list is made on every Init, because the final remove sets it to null together
            // with the connection point.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public event __clsProBtrErros_OnErroEventHandler OnErro
        {
            add
            {
                // The lock is the provider instance itself, so the two events and their add and
                // remove paths are serialized against each other.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    // A new helper and a separate Advise are used for each subscription, so adding
                    // the same delegate twice registers two sinks.
                    __clsProBtrErros_SinkHelper helper = new __clsProBtrErros_SinkHelper();
                    int pdwCookie = 0;
                    m_ConnectionPoint.Advise(helper, out pdwCookie);
                    // The cookie is kept on the helper because Unadvise needs it to end exactly
                    // this registration.
                    helper.m_dwCookie = pdwCookie;
                    helper.m_OnErroDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // If nothing was ever added, or everything has been removed, the list is null
                    // and the remove does nothing.
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; (i < count); i = (i + 1))
                        {
                            __clsProBtrErros_SinkHelper helper = ((__clsProBtrErros_SinkHelper)(m_aEventSinkHelpers[i]));
                            // A helper holds only the delegate field for the event it was added
                            // for, and the other one stays null, so the null check skips helpers
                            // that belong to the other event.
                            if (((helper.m_OnErroDelegate != null) 
                                        && helper.m_OnErroDelegate.Equals(value)))
                            {
                                // Only the first match is removed, then the loop breaks, so the
                                // count read before the loop is never used after the list shrinks.
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // A count of 1 taken before RemoveAt means this was the only
                                // helper, for either event, so the list is now empty and the
                                // connection point is released.
                                if ((count == 1))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }
        
        public event __clsProBtrErros_OnLocalizaErroEventHandler OnLocalizaErro
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // Same lazy setup as the other event; both events share one connection point
                    // and one helper list.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    __clsProBtrErros_SinkHelper helper = new __clsProBtrErros_SinkHelper();
                    int pdwCookie = 0;
                    m_ConnectionPoint.Advise(helper, out pdwCookie);
                    helper.m_dwCookie = pdwCookie;
                    // Only this event's delegate is set, which the remove path relies on to tell
                    // helpers apart.
                    helper.m_OnLocalizaErroDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; (i < count); i = (i + 1))
                        {
                            __clsProBtrErros_SinkHelper helper = ((__clsProBtrErros_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((helper.m_OnLocalizaErroDelegate != null) 
                                        && helper.m_OnLocalizaErroDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // The teardown depends on the shared count, so it happens only
                                // when no helper for either event is left.
                                if ((count == 1))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }
        
        /// <summary>
        /// The argument is cast straight to IConnectionPointContainer; a null passes the cast and
        /// fails later when Init calls FindConnectionPoint.
        /// </summary>
        public __clsProBtrErros_EventProvider(object pOwner)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) pOwner;
        }
        
        public void Dispose()
        {
            // Finalize is called through reflection on this instance, and the finalizer run is
            // then suppressed so the garbage collector does not repeat it.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    internal sealed partial class __clsProBtr20_EventProvider : __clsProBtr20_Event, System.IDisposable
    {
        
        /// <summary>
        /// Container for the second source object, used the same way as in the first provider.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // Identifier of this source's event interface, which differs from the first
            // provider's.
            System.Guid riid = new System.Guid(new byte[] {53, 64, 168, 78, 168, 140, 177, 73, 150, 152, 234, 110, 253, 85, 182, 53});
            m_ConnectionPointContainer.FindConnectionPoint(ref riid, out pConnectionPoint);
            m_ConnectionPoint = pConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public event __clsProBtr20_OnErroEventHandler OnErro
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // The connection point is created lazily on the first add, as in the first
                    // provider.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    __clsProBtr20_SinkHelper helper = new __clsProBtr20_SinkHelper();
                    int pdwCookie = 0;
                    m_ConnectionPoint.Advise(helper, out pdwCookie);
                    helper.m_dwCookie = pdwCookie;
                    helper.m_OnErroDelegate = value;
                    // Each subscription adds its own entry; removes walk this list looking for a
                    // matching delegate.
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; (i < count); i = (i + 1))
                        {
                            __clsProBtr20_SinkHelper helper = ((__clsProBtr20_SinkHelper)(m_aEventSinkHelpers[i]));
                            // Delegate equality decides the match, so the handler passed to remove
                            // must equal the one that was added.
                            if (((helper.m_OnErroDelegate != null) 
                                        && helper.m_OnErroDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // When the last helper is removed, the connection point is
                                // released and both fields are reset to null.
                                if ((count == 1))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }
        
        public __clsProBtr20_EventProvider(object pOwner)
        {
            // The owner is kept without further checks until the first add needs its connection
            // point.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) pOwner;
        }
        
        public void Dispose()
        {
            // Same disposal sequence as in the first provider: Finalize through reflection, then
            // finalization suppressed.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}

#pragma warning restore 1591

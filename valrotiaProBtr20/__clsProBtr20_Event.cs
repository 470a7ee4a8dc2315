using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    /// <summary>
    /// Managed view of the component's outgoing events; the runtime hands subscriptions to the
    /// event provider, which connects them to the component's connection point.
    /// </summary>
    [ComEventInterface(typeof(__clsProBtr20), typeof(__clsProBtr20_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __clsProBtr20_Event
    {
        event __clsProBtr20_OnErroEventHandler OnErro;
    }
}

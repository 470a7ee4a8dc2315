using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    /// <summary>
    /// Managed view of the error class's outgoing events, connected through its event provider.
    /// </summary>
    [ComEventInterface(typeof(__clsProBtrErros), typeof(__clsProBtrErros_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __clsProBtrErros_Event
    {
        event __clsProBtrErros_OnErroEventHandler OnErro;

        event __clsProBtrErros_OnLocalizaErroEventHandler OnLocalizaErro;
    }
}

namespace VorschauXLib
{
    /// <summary>
    /// Managed event interface of the control, served by _DVorschauXEvents_EventProvider.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    [System.Runtime.InteropServices.ComEventInterface(typeof(_DVorschauXEvents), typeof(_DVorschauXEvents_EventProvider))]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface _DVorschauXEvents_Event
    {
    }
}

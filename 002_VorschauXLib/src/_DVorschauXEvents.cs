namespace VorschauXLib
{
    /// <summary>
    /// Outgoing (event) dispinterface of the control; it declares no events.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("CB8A8255-65BA-4C21-8C11-8ACD64A0E38D")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface _DVorschauXEvents
    {
    }
}

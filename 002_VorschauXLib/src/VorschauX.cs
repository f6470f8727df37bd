namespace VorschauXLib
{
    /// <summary>
    /// Coclass interface of the control: the default dispinterface together with its events.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("0783FDD3-01EA-451C-8DB1-7C7A37A30266")]
    [System.Runtime.InteropServices.CoClass(typeof(VorschauXClass))]
    public interface VorschauX : _DVorschauX, _DVorschauXEvents_Event
    {
    }
}

/*
 * Event sink that implements _DVorschauXEvents and carries a public integer cookie field, which
 * its internal constructor sets to 0.
 */
namespace VorschauXLib
{

    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _DVorschauXEvents_SinkHelper : _DVorschauXEvents
    {
        public int m_dwCookie;

        internal _DVorschauXEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
}

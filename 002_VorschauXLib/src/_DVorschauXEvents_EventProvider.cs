/*
 * Provides _DVorschauXEvents event support over a COM object: the constructor keeps it as a
 * connection point container, and Init must run before the connection point or sink list is used.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;
namespace VorschauXLib
{
	#region EventProvider
	//Helper class to provide Event Handling support for _DVorschauXEvents
	internal sealed class _DVorschauXEvents_EventProvider : _DVorschauXEvents_Event ,IDisposable
	{	

		private IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;
	
		private void Init()
		{
			IConnectionPoint pCP=null;
			// The Guid(byte[]) constructor needs exactly 16 bytes.
			Guid guid=new Guid(new byte[] {
				0x55, 0x82,
				0x8a, 0xcb, 0xba, 0x65,
				0x21, 0x4c, 0x8c, 0x11, 
				0x8a, 0xcd, 0x64, 0xa0, 0xe3, 0x8d });
			//Find the right connection point interface
			m_ConnectionPointContainer.FindConnectionPoint(ref guid,out pCP);
			m_ConnectionPoint=(IConnectionPoint)pCP;
			m_aEventSinkHelpers=new ArrayList();
		}
	  
		/// <summary>
		/// The cast throws InvalidCastException if RCWObject does not implement
		/// IConnectionPointContainer.
		/// </summary>
		public _DVorschauXEvents_EventProvider(Object RCWObject) 
		{
			//query for connectionpoint container..
			m_ConnectionPointContainer=(IConnectionPointContainer)RCWObject;
		}

		public void Dispose()
		{
			typeof(object).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
			// Stops the garbage collector from finalizing this object again after Dispose.
			GC.SuppressFinalize(this) ;
		}
	}	
	#endregion
}

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections.Generic;
using Lordalia.Interfaces.E3.Connectivity;

namespace Lordalia.E3.Connectivity {
	/// <summary>
	/// The Running Object Table
	/// </summary>
	class RunningObjectTable {

		/// <summary>
		/// Interface for IClassFactory
		/// </summary>
		[ComImport, Guid("00000001-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
		public interface IClassFactory {

			/// <summary>
			/// Creates an Instance
			/// </summary>
			int CreateInstance(IntPtr pUnkOuter, ref Guid riid, ref IntPtr ppvObject);

		}
		/// <summary>
		/// IEnumMoniker.Next handing its one moniker back as an out parameter: Mono copies no
		/// interface array back, so the IMoniker[] of the framework's IEnumMoniker stays empty.
		/// </summary>
		[ComImport, Guid("00000102-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
		public interface IEnumOneMoniker {
			[PreserveSig]
			int Next(int celt, out IMoniker moniker, IntPtr numFetched);
		}

		/// <summary>
		/// The create bind ctx
		/// </summary>
		[DllImport("ole32.Dll")]
		private static extern int CreateBindCtx(int reserved, [In, Out] ref IBindCtx bindCtx); // Mono copies an interface back only with [Out]

		/// <summary>
		/// Gets the running e3 objects
		/// </summary>
		/// <param name="connectType"></param>
		/// <param name="e3Objects"></param>
		/// <param name="dbeObjects"></param>
		public static void GetRunningE3Objects(IConnectToE3.E3ConnectionType connectType, ref Dictionary<int, object> e3Objects, ref Dictionary<int, object> dbeObjects)
		{
			IBindCtx bindCtx = null;
			IRunningObjectTable rot = null;
			IEnumMoniker monikerEnumerator = null;
			IMoniker[] monikers = new IMoniker[1];
			string name = "";

			// Four bytes receive the count that IEnumMoniker.Next writes. The buffer is freed
			// once the table has been read.
			IntPtr numFetched = Marshal.AllocHGlobal(4);
			object runningObject;

			CreateBindCtx(0, ref bindCtx);
			bindCtx.GetRunningObjectTable(out rot);
			rot.EnumRunning(out monikerEnumerator);
			monikerEnumerator.Reset();
			IntPtr pUnknown = IntPtr.Zero;
			// Next returns 0 (S_OK) only when the single requested moniker was fetched. Any other
			// code ends the loop.
			while (((IEnumOneMoniker)monikerEnumerator).Next(1, out monikers[0], numFetched) == 0)
			{
				if (Marshal.ReadInt32(numFetched) == 1)
				{
					IMoniker moniker = monikers[0];
					moniker.GetDisplayName(bindCtx, null, out name);
					// Only names with exactly one colon are used, as in "!E3Application:1234",
					// where the part after the colon is the process number.
					var nameParts = name.Split(':');
					if(nameParts.Length == 2)
                    {
						// Name matching ignores case. A second entry with the same process number
						// makes Dictionary.Add throw.
						if(connectType.HasFlag(IConnectToE3.E3ConnectionType.E3) && Operators.CompareString(nameParts[0].ToUpper(), "!E3APPLICATION", false) == 0 && Information.IsNumeric(nameParts[1]))
						{
							runningObject = null;
							rot.GetObject(moniker, out runningObject);
							e3Objects.Add(Conversions.ToInteger(nameParts[1]), RuntimeHelpers.GetObjectValue(runningObject));
						}
						else if(connectType.HasFlag(IConnectToE3.E3ConnectionType.Dbe) && Operators.CompareString(nameParts[0].ToUpper(), "!E3DBEAPPLICATIONFACTORY", false) == 0 && Information.IsNumeric(nameParts[1]))
						{
							runningObject = null;
							rot.GetObject(moniker, out runningObject);
							// The cast throws when the object does not implement IClassFactory, so
							// the type test below is always true.
							IClassFactory factory = (IClassFactory)runningObject;
							if (factory is IClassFactory)
							{
								Guid iid = new Guid("00000000-0000-0000-C000-000000000046"); // IID_IUnknown
								// A new instance is created and asked for IUnknown. Only when the
								// factory succeeds is the pointer wrapped as a runtime callable
								// wrapper, which holds its own reference, so the factory's is released.
								if (factory.CreateInstance(IntPtr.Zero, ref iid, ref pUnknown) == 0)
								{
									dbeObjects.Add(Conversions.ToInteger(nameParts[1]), RuntimeHelpers.GetObjectValue(Marshal.GetObjectForIUnknown(pUnknown)));
									Marshal.Release(pUnknown);
								}
							}
						}
					}
				}
			}
			Marshal.FreeHGlobal(numFetched);
		}
	}
}

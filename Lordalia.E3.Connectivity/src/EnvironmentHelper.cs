using System;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Diagnostics;

namespace Lordalia.E3.Connectivity
{

	/// <summary>
	/// The Environment Helper
	/// </summary>
	public class EnvironmentHelper
	{

		/// <summary>
		/// The get current process
		/// </summary>
		[DllImport("kernel32.dll", EntryPoint = "GetCurrentProcess", CharSet = CharSet.Auto, SetLastError = true)]
		private static extern IntPtr GetCurrentProcess();

		/// <summary>
		/// The is WOW64 process
		/// </summary>
		[DllImport("kernel32.dll", EntryPoint = "IsWow64Process", SetLastError = true)]
		private static extern bool IsWow64Process([In()] IntPtr hSourceProcessHandle, [MarshalAs(UnmanagedType.Bool)] out bool isWow64);

		/// <summary>
		/// The get module handle
		/// </summary>
		[DllImport("kernel32.dll", EntryPoint = "GetModuleHandle", CharSet = CharSet.Auto, SetLastError = true)]
		[ReliabilityContract(Consistency.WillNotCorruptState, Cer.MayFail)]
		private static extern IntPtr GetModuleHandle(string moduleName);

		/// <summary>
		/// The get proc address
		/// </summary>
		[DllImport("kernel32.dll", EntryPoint = "GetProcAddress", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
		private static extern IntPtr GetProcAddress(IntPtr hModule, string methodName);

		/// <summary>
		/// The does win32 method exist
		/// </summary>
		private static bool DoesWin32MethodExist(string moduleName, string methodName)
		{
			// Returns false when the module is not already loaded in this process, because
			// GetModuleHandle does not load it.
			IntPtr moduleHandle = GetModuleHandle(moduleName);
			if (moduleHandle == IntPtr.Zero)
				return false;
			return GetProcAddress(moduleHandle, methodName) != IntPtr.Zero;
		}
		/// <summary>
		/// The is64 bit process
		/// </summary>
		public static bool Is64BitProcess()
		{
			// A pointer is 4 bytes in a 32-bit process and 8 bytes in a 64-bit one.
			return IntPtr.Size > 4;
		}

		/// <summary>
		/// The is64 bit process
		/// </summary>
		public static bool Is64BitProcess(int procId)
		{
			if (Is64BitOperatingSystem())
			{
				// If IsWow64Process cannot be found, the process is reported as not 64-bit.
				if (DoesWin32MethodExist("kernel32.dll", "IsWow64Process"))
				{
					bool isWow64 = false;
					// A failed call counts as not 64-bit. On a 64-bit system, a process that does
					// not run under WOW64 is native 64-bit.
					using (Process process = Process.GetProcessById(procId))
					{
						if (!IsWow64Process(process.Handle, out isWow64))
							return false;
					}
					return !isWow64;
				}
			}
			// On a 32-bit system every process is 32-bit.
			return false;
		}

		/// <summary>
		/// The is64 bit operating system
		/// </summary>
		public static bool Is64BitOperatingSystem()
		{
			// A 64-bit process can only run on a 64-bit system. A 32-bit process has to ask
			// whether it runs under WOW64.
			if (!Is64BitProcess())
			{
				if (!DoesWin32MethodExist("kernel32.dll", "IsWow64Process"))
					return false;
				bool isWow64;
				return IsWow64Process(GetCurrentProcess(), out isWow64) && isWow64;
			}
			return true;
		}

		/// <summary>
		/// The has same architecture
		/// </summary>
		public static bool HasSameArchitecture(int foreignProcId)
		{
			// Throws if foreignProcId names no running process.
			bool isCurr64Bit = Is64BitProcess();
			bool isForeign64Bit = Is64BitProcess(foreignProcId);
			return isCurr64Bit == isForeign64Bit;
		}
	}
}

/*
 * Reads operating-system memory figures with a WMI query on Win32_OperatingSystem and wraps each
 * figure in a Memory.Unit that gives it in kilobytes, megabytes and gigabytes. MemoryInfo uses the
 * first result object and throws if the query returns none.
 */
using System;
using System.Management;

namespace TeltaZo {
	public static class SystemUti {
		public static Memory MemoryInfo() {
			using(ManagementObjectSearcher searcher = new ManagementObjectSearcher(new ObjectQuery("SELECT * FROM Win32_OperatingSystem")))
			using(ManagementObjectCollection mObject = searcher.Get()) {
					// Only the first object is used, and returning from inside the loop still
					// disposes the searcher and the collection through the using blocks.
					foreach(var m in mObject) {
						return new Memory {
							totalVisibleMemorySize = new Memory.Unit(m["TotalVisibleMemorySize"]),
							freePhysicalMemory = new Memory.Unit(m["FreePhysicalMemory"]),
							totalVirtualMemorySize = new Memory.Unit(m["TotalVirtualMemorySize"]),
							freeVirtualMemory = new Memory.Unit(m["FreeVirtualMemory"])
						};
					}
			}
			throw new Exception("[SystemUti.SSystemInfo] FAIL");
		}
	}

	public class Memory {
		public Unit totalVisibleMemorySize;
		public Unit freePhysicalMemory;
		public Unit totalVirtualMemorySize;
		public Unit freeVirtualMemory;
		public class Unit {
			readonly float value;
			internal Unit(object value) {
				// The raw count is taken as kilobytes, so 8388608 gives mb 8192 and gb 8.
				this.value = Convert.ToUInt32(value);
			}
			public float kb => value;
			public float mb => kb / 1024;
			public float gb => kb / 1024 / 1024;
		}
	}
}

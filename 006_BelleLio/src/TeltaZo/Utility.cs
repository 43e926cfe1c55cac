/*
 * Provides helpers for NTFS junction points, delegate-backed indexers, hierarchical localized
 * strings and a deadlock-checking lock. JunctionPoint opens a directory handle with CreateFile and
 * reads, writes or clears its mount-point reparse data through DeviceIoControl, marshalling
 * REPARSE_DATA_BUFFER through unmanaged memory. The indexer classes forward reads, writes,
 * enumeration and removal to delegates supplied by the caller. LocalizedStrings builds a tree of
 * sections from an XML document, picks a language per string at lookup time and falls back to its
 * parent tree. Lock either enters an object's monitor while recording waits and holdings in static
 * tables guarded by one shared object, or waits on a named Mutex, and Dispose releases whichever
 * was taken.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Xml.Serialization;
using Microsoft.Win32.SafeHandles;

namespace TeltaZo {

	/// <summary>
	/// Works on the junction itself rather than its target, because every handle comes from
	/// OpenDirectory with the reparse-point flag.
	/// </summary>
	public static class JunctionPoint
	{
		/// <summary>
		/// Win32 reparse error codes; InternalGetTarget compares the last error against
		/// ERROR_NOT_A_REPARSE_POINT to tell a plain directory apart from a real failure.
		/// </summary>
		private const int ERROR_NOT_A_REPARSE_POINT = 4390;
		private const int ERROR_REPARSE_ATTRIBUTE_CONFLICT = 4391;
		private const int ERROR_INVALID_REPARSE_DATA = 4392;
		private const int ERROR_REPARSE_TAG_INVALID = 4393;
		private const int ERROR_REPARSE_TAG_MISMATCH = 4394;
		/// <summary>
		/// Tag identifying a mount point (junction). Create writes it, and InternalGetTarget treats
		/// any other tag as "not a junction".
		/// </summary>
		private const uint IO_REPARSE_TAG_MOUNT_POINT = 0xA0000003;
		/// <summary>
		/// Prefix stored in front of the target path in the substitute name. InternalGetTarget
		/// strips it again, so callers see an ordinary path.
		/// </summary>
		private const string NON_INTERPRETED_PATH_PREFIX = @"\??\";

		[Flags]
		private enum EFileAccess : uint {
			GenericRead = 0x80000000,
			GenericWrite = 0x40000000,
			GenericExecute = 0x20000000,
			GenericAll = 0x10000000,
		}

		[Flags]
		private enum EFileShare : uint {
			None = 0x00000000,
			/// <summary>
			/// Enables subsequent open operations on an object to request read access.
			/// Otherwise, other processes cannot open the object if they request read access.
			/// If this flag is not specified, but the object has been opened for read access, the function fails.
			/// </summary>
			Read = 0x00000001,
			/// <summary>
			/// Enables subsequent open operations on an object to request write access.
			/// Otherwise, other processes cannot open the object if they request write access.
			/// If this flag is not specified, but the object has been opened for write access, the function fails.
			/// </summary>
			Write = 0x00000002,
			/// <summary>
			/// Enables subsequent open operations on an object to request delete access.
			/// Otherwise, other processes cannot open the object if they request delete access.
			/// If this flag is not specified, but the object has been opened for delete access, the function fails.
			/// </summary>
			Delete = 0x00000004
		}

		private enum ECreationDisposition : uint {
			/// <summary>
			/// Creates a new file. The function fails if a specified file exists.
			/// </summary>
			New = 1,
			/// <summary>
			/// Creates a new file, always.
			/// If a file exists, the function overwrites the file, clears the existing attributes, combines the specified file attributes,
			/// and flags with FILE_ATTRIBUTE_ARCHIVE, but does not set the security descriptor that the SECURITY_ATTRIBUTES structure specifies.
			/// </summary>
			CreateAlways = 2,
			/// <summary>
			/// Opens a file. The function fails if the file does not exist.
			/// </summary>
			OpenExisting = 3,
			/// <summary>
			/// Opens a file, always.
			/// If a file does not exist, the function creates a file as if dwCreationDisposition is CREATE_NEW.
			/// </summary>
			OpenAlways = 4,
			/// <summary>
			/// Opens a file and truncates it so that its size is 0 (zero) bytes. The function fails if the file does not exist.
			/// The calling process must open the file with the GENERIC_WRITE access right.
			/// </summary>
			TruncateExisting = 5
		}

		/// <summary>
		/// Attribute bits and CreateFile flag bits share one enum because CreateFile takes both in
		/// a single parameter.
		/// </summary>
		[Flags]
		private enum EFileAttributes : uint {
			Readonly = 0x00000001,
			Hidden = 0x00000002,
			System = 0x00000004,
			Directory = 0x00000010,
			Archive = 0x00000020,
			Device = 0x00000040,
			Normal = 0x00000080,
			Temporary = 0x00000100,
			SparseFile = 0x00000200,
			ReparsePoint = 0x00000400,
			Compressed = 0x00000800,
			Offline = 0x00001000,
			NotContentIndexesd = 0x00002000,
			Encrypted = 0x00004000,
			Write_Through = 0x80000000,
			Overlapped = 0x40000000,
			NoBuffering = 0x20000000,
			RandomAccess = 0x10000000,
			SequentualScan = 0x08000000,
			DeleteOnClose = 0x04000000,
			BackupSemantics = 0x02000000,
			PosixSemantics = 0x01000000,
			OpenReparsePoint = 0x00200000,
			OpenNoRecall = 0x00100000,
			FirstPipeInstance = 0x00080000
		}

		/// <summary>
		/// Sequential layout of the mount-point reparse buffer. The two names live in PathBuffer
		/// and are addressed by byte offsets and lengths. The fixed 0x3ff0-byte array makes
		/// Marshal.SizeOf cover the whole buffer.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		private struct REPARSE_DATA_BUFFER {
			public uint ReparseTag;
			public ushort ReparseDataLength;
			public ushort Reserved;
			public ushort SubstituteNameOffset;
			public ushort SubstituteNameLength;
			public ushort PrintNameOffset;
			public ushort PrintNameLength;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 0x3ff0)]
			public byte [ ] PathBuffer;
		}

		private enum FSCTL : uint {
			GET_REPARSE_POINT = 0x900a8,
			SET_REPARSE_POINT = 0x900a4,
			DELETE_REPARSE_POINT = 0x900ac
		}

		/// <summary>
		/// SetLastError lets callers read the failure through Marshal.GetLastWin32Error.
		/// </summary>
		[DllImport("kernel32.dll", EntryPoint = "DeviceIoControl", CharSet = CharSet.Auto, SetLastError = true)]
		[return: MarshalAs(UnmanagedType.Bool)]
		private static extern bool DeviceIoControl(
			IntPtr hDevice,
			uint dwIoControlCode,
			IntPtr lpInBuffer,
			int nInBufferSize,
			IntPtr lpOutBuffer,
			int nOutBufferSize,
			out int lpBytesReturned,
			IntPtr lpOverlapped);

		[DllImport("kernel32.dll", EntryPoint = "CreateFile", SetLastError = true)]
		private static extern IntPtr CreateFile(
			string lpFileName,
			EFileAccess dwDesiredAccess,
			EFileShare dwShareMode,
			IntPtr lpSecurityAttributes,
			ECreationDisposition dwCreationDisposition,
			EFileAttributes dwFlagsAndAttributes,
			IntPtr hTemplateFile);

		/// <summary>
		/// Turns junctionPoint into a junction to targetDir, creating an empty directory first when
		/// needed. The target must already exist. An existing directory is reused only when
		/// overwrite is true.
		/// </summary>
		public static void Create(string junctionPoint, string targetDir, bool overwrite) {
			targetDir = Path.GetFullPath(targetDir);

			if (!Directory.Exists(targetDir))
				throw new IOException("备用文件夹不存在。");

			if (Directory.Exists(junctionPoint)) {
				if (!overwrite)
					throw new IOException("连接点不存在。");
			}
			else {
				Directory.CreateDirectory(junctionPoint);
			}

			// Write access is needed for FSCTL_SET_REPARSE_POINT.
			using (SafeFileHandle handle = OpenDirectory(junctionPoint, EFileAccess.GenericWrite)) {
				// Names are UTF-16. For example, "C:\Data" becomes "\??\C:\Data": 11 characters,
				// which is 22 bytes.
				byte [ ] targetDirBytes = Encoding.Unicode.GetBytes(NON_INTERPRETED_PATH_PREFIX + Path.GetFullPath(targetDir));

				REPARSE_DATA_BUFFER reparseDataBuffer = new REPARSE_DATA_BUFFER();

				reparseDataBuffer.ReparseTag = IO_REPARSE_TAG_MOUNT_POINT;
				// Adds 12 to the name length: 8 bytes for the four offset and length fields, plus
				// two 2-byte terminators. For 22 name bytes the result is 34.
				reparseDataBuffer.ReparseDataLength = (ushort)(targetDirBytes.Length + 12);
				reparseDataBuffer.Reserved = 0;
				reparseDataBuffer.SubstituteNameOffset = 0;
				reparseDataBuffer.SubstituteNameLength = (ushort)targetDirBytes.Length;
				// The print name is empty and starts after the substitute name and its terminator;
				// 22 bytes gives offset 24.
				reparseDataBuffer.PrintNameOffset = (ushort)(targetDirBytes.Length + 2);
				reparseDataBuffer.PrintNameLength = 0;
				// The array must be exactly SizeConst long, or StructureToPtr cannot marshal it by
				// value.
				reparseDataBuffer.PathBuffer = new byte [ 0x3ff0 ];
				Array.Copy(targetDirBytes, reparseDataBuffer.PathBuffer, targetDirBytes.Length);

				int inBufferSize = Marshal.SizeOf(reparseDataBuffer);
				IntPtr inBuffer = Marshal.AllocHGlobal(inBufferSize);
				try {
					Marshal.StructureToPtr(reparseDataBuffer, inBuffer, false);

					int bytesReturned;
					// Sends only the used prefix: the 8-byte header (tag, length, reserved) plus
					// the ReparseDataLength part, so 22 name bytes give 42.
					bool result = DeviceIoControl(
						handle.DangerousGetHandle(), (uint)FSCTL.SET_REPARSE_POINT,
						inBuffer, targetDirBytes.Length + 20, IntPtr.Zero, 0,
						out bytesReturned, IntPtr.Zero);

					if (!result)
						ThrowLastWin32Error("Unable to create junction point.");
				}
				finally {
					Marshal.FreeHGlobal(inBuffer);
				}
			}
		}

		/// <summary>
		/// Clears the junction's reparse data, then deletes the directory that is left. A missing
		/// path is a no-op, and a path naming a file throws.
		/// </summary>
		public static void Delete(string junctionPoint) {
			if (!Directory.Exists(junctionPoint)) {
				if (File.Exists(junctionPoint))
					throw new IOException("文件夹不是连接点。");

				return;
			}

			using (SafeFileHandle handle = OpenDirectory(junctionPoint, EFileAccess.GenericWrite)) {
				REPARSE_DATA_BUFFER reparseDataBuffer = new REPARSE_DATA_BUFFER();

				reparseDataBuffer.ReparseTag = IO_REPARSE_TAG_MOUNT_POINT;
				// Deleting needs only the tag, so the call at 222 sends just the 8-byte header.
				reparseDataBuffer.ReparseDataLength = 0;
				reparseDataBuffer.PathBuffer = new byte [ 0x3ff0 ];

				int inBufferSize = Marshal.SizeOf(reparseDataBuffer);
				IntPtr inBuffer = Marshal.AllocHGlobal(inBufferSize);
				try {
					Marshal.StructureToPtr(reparseDataBuffer, inBuffer, false);

					int bytesReturned;
					bool result = DeviceIoControl(
						handle.DangerousGetHandle(), (uint)FSCTL.DELETE_REPARSE_POINT,
						inBuffer, 8, IntPtr.Zero, 0, out bytesReturned, IntPtr.Zero);

					if (!result)
						ThrowLastWin32Error("Unable to delete junction point.");
				}
				finally {
					Marshal.FreeHGlobal(inBuffer);
				}

				// Once the reparse data is gone this is an ordinary empty directory, so
				// Directory.Delete removes it without touching the former target.
				try {
					Directory.Delete(junctionPoint);
				}
				catch (IOException ex) {
					throw new IOException("Unable to delete junction point.", ex);
				}
			}
		}

		/// <summary>
		/// True when the path is a directory that is a reparse point (a junction); false for a
		/// missing path and for a plain file or directory.
		/// </summary>
		public static bool Exists(string path) {
			if (!Directory.Exists(path))
				return false;
			return (File.GetAttributes(path) & FileAttributes.ReparsePoint) != 0;
		}

		/// <summary>
		/// Returns the junction's target path, or throws when the directory exists but is not a
		/// mount point.
		/// </summary>
		public static string GetTarget(string junctionPoint) {
			using (SafeFileHandle handle = OpenDirectory(junctionPoint, EFileAccess.GenericRead)) {
				string target = InternalGetTarget(handle);

				if (target == null)
					throw new IOException("文件夹不是连接点。");

				return target;
			}
		}

		/// <summary>
		/// Returns null for a directory that is not a reparse point, and for a reparse point with
		/// another tag. Any other failure throws.
		/// </summary>
		private static string InternalGetTarget(SafeFileHandle handle) {
			int outBufferSize = Marshal.SizeOf(typeof(REPARSE_DATA_BUFFER));
			IntPtr outBuffer = Marshal.AllocHGlobal(outBufferSize);

			try {
				int bytesReturned;
				bool result = DeviceIoControl(
					handle.DangerousGetHandle(), (uint)FSCTL.GET_REPARSE_POINT,
					IntPtr.Zero, 0, outBuffer, outBufferSize, out bytesReturned, IntPtr.Zero);

				if (!result) {
					// This error is checked before anything else can overwrite the last Win32
					// error.
					if (Marshal.GetLastWin32Error() == ERROR_NOT_A_REPARSE_POINT)
						return null;

					ThrowLastWin32Error("Unable to get information about junction point.");
				}

				REPARSE_DATA_BUFFER reparseDataBuffer = (REPARSE_DATA_BUFFER)Marshal.PtrToStructure(outBuffer, typeof(REPARSE_DATA_BUFFER));

				if (reparseDataBuffer.ReparseTag != IO_REPARSE_TAG_MOUNT_POINT)
					return null;

				// Decodes SubstituteNameLength bytes from SubstituteNameOffset. A name of
				// "\??\C:\Data" comes back as "C:\Data" after the prefix is stripped.
				string targetDir = Encoding.Unicode.GetString(
					reparseDataBuffer.PathBuffer, reparseDataBuffer.SubstituteNameOffset, reparseDataBuffer.SubstituteNameLength);

				if (targetDir.StartsWith(NON_INTERPRETED_PATH_PREFIX))
					targetDir = targetDir.Substring(NON_INTERPRETED_PATH_PREFIX.Length);

				return targetDir;
			}
			finally {
				Marshal.FreeHGlobal(outBuffer);
			}
		}

		/// <summary>
		/// BackupSemantics is what lets CreateFile open a directory, and OpenReparsePoint opens the
		/// junction itself instead of following it. The SafeFileHandle owns the handle and closes
		/// it when disposed.
		/// </summary>
		private static SafeFileHandle OpenDirectory(string path, EFileAccess accessType) {
			SafeFileHandle handle = new SafeFileHandle(
				CreateFile(
					path, accessType, EFileShare.Read | EFileShare.Write | EFileShare.Delete,
					IntPtr.Zero, ECreationDisposition.OpenExisting, EFileAttributes.BackupSemantics
					| EFileAttributes.OpenReparsePoint, IntPtr.Zero), true);

			if (Marshal.GetLastWin32Error() != 0)
				ThrowLastWin32Error("Unable to open directory.");

			return handle;
		}

		/// <summary>
		/// Wraps the exception for the last Win32 error as the inner exception, so the native cause
		/// travels with the message.
		/// </summary>
		private static void ThrowLastWin32Error(string message) {
			throw new IOException(message, Marshal.GetExceptionForHR(Marshal.GetHRForLastWin32Error()));
		}
	}

	/// <summary>
	/// 只读索引类。
	/// </summary>
	/// <typeparam name="TKey"></typeparam>
	/// <typeparam name="TElement"></typeparam>
	public class IndexerReadOnly<TKey, TElement>
	{
		/// <summary>
		/// Lookup delegate. When it is null the indexer yields default(TElement).
		/// </summary>
		private Func<TKey, TElement> _get;

		/// <summary>
		/// Only the setter is public, so callers supply the lookup but can reach it only through
		/// the indexer.
		/// </summary>
		public Func<TKey, TElement> get { private get { return _get; } set { _get = value; } }

		public IndexerReadOnly() {
		}

		/// <summary>
		/// 构建只读索引类。
		/// </summary>
		/// <param name="get"></param>
		public IndexerReadOnly(Func<TKey, TElement> get) {
			this.get = get;
		}

		public TElement this [ TKey index ] {
			get {
				// A missing delegate reads as default(TElement) instead of throwing.
				if (get == null) return default(TElement);
				return get(index);
			}
		}
	}

	/// <summary>
	/// 索引器。
	/// </summary>
	/// <typeparam name="TKey"></typeparam>
	/// <typeparam name="TElement"></typeparam>
	public class Indexer<TKey, TElement>
	{
		/// <summary>
		/// Read and write delegates. Either may be null independently.
		/// </summary>
		private Func<TKey, TElement> _get;
		private Action<TKey, TElement> _set;

		/// <summary>
		/// Same pattern as IndexerReadOnly: callers can assign the delegates but cannot read them
		/// back.
		/// </summary>
		public Func<TKey, TElement> get { private get { return _get; } set { _get = value; } }

		public Action<TKey, TElement> set { private get { return _set; } set { _set = value; } }

		public Indexer() {
		}

		/// <summary>
		/// 构建索引器。
		/// </summary>
		/// <param name="get"></param>
		/// <param name="set"></param>
		public Indexer(Func<TKey, TElement> get, Action<TKey, TElement> set) {
			this.get = get;
			this.set = set;
		}

		/// <summary>
		/// 返回元素，如果元素不存在，仍然返回默认值。
		/// </summary>
		/// <param name="key"></param>
		/// <returns></returns>
		public TElement GetOrDefault(TKey key) {
			// Delegates to the indexer getter, so "not found" means whatever the get delegate
			// returns for that key.
			return this [ key ];
		}

		/// <summary>
		/// 返回或设置一个元素。
		/// </summary>
		/// <param name="key"></param>
		/// <returns></returns>
		public TElement this [ TKey key ] {
			get {
				if (get == null) return default(TElement);
				return get(key);
			}
			set {
				// With no set delegate, writes are silently dropped.
				if (set == null) return;
                set(key, value);
			}
		}
	}

	/// <summary>
	/// 集合索引类，带移除操作的索引。
	/// </summary>
	/// <typeparam name="TKey"></typeparam>
	/// <typeparam name="TElement"></typeparam>
	public class IndexerList<TKey, TElement> : Indexer<TKey, TElement>
	{
		/// <summary>
		/// Delegates for enumerating all values and for removing by key. Both are used only through
		/// values and Remove.
		/// </summary>
		private Func<IEnumerable<TElement>> _valuesDef;
		private Func<TKey, bool> _tryToRemoveDef;

		public Func<IEnumerable<TElement>> valuesDef { private get { return _valuesDef; } set { _valuesDef = value; } }

		public Func<TKey, bool> tryToRemoveDef { private get { return _tryToRemoveDef; } set { _tryToRemoveDef = value; } }

		public IndexerList() {
		}

		/// <summary>
		/// 构建集合索引器。
		/// </summary>
		/// <param name="get">获取函数。</param>
		/// <param name="set">设置函数。</param>
		/// <param name="values">获取值集合函数。</param>
		public IndexerList(Func<TKey, TElement> get, Action<TKey, TElement> set, Func<IEnumerable<TElement>> values)
			: base(get, set) {
			this.valuesDef = values;
		}

		/// <summary>
		/// 构建集合索引器。
		/// </summary>
		/// <param name="get">获取函数。</param>
		/// <param name="set">设置函数。</param>
		/// <param name="values">获取值集合函数。</param>
		/// <param name="tryToRemove">移除函数。</param>
		public IndexerList(Func<TKey, TElement> get, Action<TKey, TElement> set, Func<IEnumerable<TElement>> values, Func<TKey, bool> tryToRemove)
			: this(get, set, values) {
			// Chains to the three-argument constructor, so get, set and values are assigned before
			// the remove delegate.
			this.tryToRemoveDef = tryToRemove;
		}

		/// <summary>
		/// 所有值的集合。
		/// </summary>
		public IEnumerable<TElement> values { get { return valuesDef(); } }

		/// <summary>
		/// 移除指定键的元素。
		/// </summary>
		/// <param name="key"></param>
		/// <returns></returns>
		public bool Remove(TKey key) {
			// The result is whatever the remove delegate reports.
			return tryToRemoveDef(key);
		}
	}

	/// <summary>
	/// One section of a localized-string tree. Items holds the strings of this section and subItems
	/// holds nested sections. Lookups go by dotted path or by dynamic member access.
	/// </summary>
	public class LocalizedStrings : System.Dynamic.DynamicObject
	{
		/// <summary>
		/// Fallback tree. InternalTranslate retries the whole dotted path there when this tree has
		/// no match.
		/// </summary>
		internal LocalizedStrings _parent;
		/// <summary>
		/// Dotted path of this section from the root, built while reading.
		/// </summary>
		internal String fullname = string.Empty;
		internal Dictionary<string, StringItem> items = new Dictionary<string, StringItem>();
		internal Dictionary<string, LocalizedStrings> subItems = new Dictionary<string, LocalizedStrings>();

		public LocalizedStrings parent { get { return _parent; } set { _parent = value; } }

		/// <summary>
		/// Holds one string in several languages, keyed by XML element name such as "en".
		/// </summary>
		public class StringItem
		{
			public Dictionary<string, string> vLocalizedString;

			public StringItem() {
				vLocalizedString = new Dictionary<string, string>();
			}

			public StringItem(Dictionary<string, string> vLocalizedString) {
				this.vLocalizedString = vLocalizedString;
			}

			/// <summary>
			/// Chooses the current culture's two-letter language first, then "en", then the first
			/// entry. For example, {"zh","en"} under "fr" gives the "en" text. A result starting
			/// with "@@" is replaced by the contents of the file whose path follows.
			/// </summary>
			public override string ToString() {
				string str = null;
				// An item with no languages returns null.
				if (vLocalizedString.Count == 0)
					return str;
				if (vLocalizedString.ContainsKey(CultureUti.current.TwoLetterISOLanguageName))
					str = vLocalizedString[CultureUti.current.TwoLetterISOLanguageName];
				else
					if (vLocalizedString.ContainsKey("en"))
					str = vLocalizedString["en"];
				else
					str = vLocalizedString.First().Value;
				if (str.StartsWith("@@"))
					str = File.ReadAllText(str.Substring(2));
				return str;
			}
		}

		public LocalizedStrings() {
		}

		/// <summary>
		/// Load errors are swallowed here, leaving an empty tree. The stream constructor lets them
		/// propagate.
		/// </summary>
		public LocalizedStrings(string filename) {
			try {
				Read(filename);
			}
			catch {
			}
		}

		public LocalizedStrings(Stream stream) {
			Read(stream);
		}

		/// <summary>
		/// Unlike Read, this also clears the sections, so a reload leaves no stale entries. It
		/// locks on items.
		/// </summary>
		public void Load(string filename) {
			lock (items) {
				items.Clear();
				subItems.Clear();
				try {
					Read(filename);
				}
				catch {
				}
			}
		}

		/// <summary>
		/// Resolves a dotted key such as "Menu.File.Open": each segment before the last picks a
		/// section, and the last names an item in that section.
		/// </summary>
		public string Translate(string key) {
			string[] names = key.Split('.');
			if (names == null || names.Length == 0)
				return null;
			return InternalTranslate(names);
		}

		private string InternalTranslate(string[] names) {
			LocalizedStrings strings = this;

			// Breaks out as soon as a segment or the final item is missing, leaving the lookup to
			// the parent fallback.
			for (int n = 0; n < names.Length; n++) {
				string name = names[n];
				if (n == names.Length - 1) {
					if (!strings.items.ContainsKey(name))
						break;
					return strings.items[name].ToString();
				}
				if (!strings.subItems.ContainsKey(name))
					break;
				strings = strings.subItems[name];
			}

			// The parent is searched with the full path from its own root, not from the section
			// where the search stopped.
			return parent == null ? null : parent.InternalTranslate(names);
		}

		/// <summary>
		/// Strings win over sections with the same name. Unknown names still return true with a
		/// null result, so dynamic access yields null instead of throwing.
		/// </summary>
		public override bool TryGetMember(System.Dynamic.GetMemberBinder binder, out object result) {
			string name = binder.Name;
			if (items.ContainsKey(name)) {
				result = items[name].ToString();
				return true;
			}

			if (subItems.ContainsKey(name)) {
				result = subItems[name];
				return true;
			}

			result = null;
			return true;
		}

		public string this [ string key ] {
			get {
				return Translate(key);
			}
		}

		/// <summary>
		/// Counts the strings in this section and, recursively, in every nested section.
		/// </summary>
		public int count {
			get {
				int count = items.Count;
				foreach (var sub in subItems.Values) {
					count += sub.count;
				}
				return count;
			}
		}

		/// <summary>
		/// Clears only the items of this section, so sections read earlier are merged with the new
		/// file.
		/// </summary>
		public void Read(string filename) {
			items.Clear();

			var doc = new System.Xml.XmlDocument();
			try {
				doc.Load(filename);
			}
			catch {
				// Waits one second and retries the load once. A second failure propagates.
				Thread.Sleep(1000);
				doc.Load(filename);
			}

			// Reads the children of the root element named LocalizedStrings into this tree.
			InternalRead(doc.SelectSingleNode("LocalizedStrings"), this);
		}

		public void Read(Stream stream) {
			items.Clear();

			var doc = new System.Xml.XmlDocument();
			doc.Load(stream);

			InternalRead(doc.SelectSingleNode("LocalizedStrings"), this);
		}

		/// <summary>
		/// Each "Item" child becomes a string in current. Any other element becomes a section of
		/// the same name, and its children are read recursively into it.
		/// </summary>
		private void InternalRead(System.Xml.XmlNode node, LocalizedStrings current) {
			foreach (System.Xml.XmlNode child in node.ChildNodes) {
				if (child.Name == "Item") {
					ReadItem(child, current);
				}
				else {
					LocalizedStrings sub;
					// A repeated section name reuses the existing section, so its contents merge.
					if (current.subItems.ContainsKey(child.Name)) {
						sub = current.subItems[child.Name];
					}
					else {
						sub = new LocalizedStrings();
						// Joins the parent's fullname and the element name with a dot, or uses
						// just the element name when StringUti.IsNull reports the parent's
						// fullname as null.
						sub.fullname = (StringUti.IsNull(current.fullname) ? child.Name : current.fullname + "." + child.Name);
						current.subItems[child.Name] = sub;
					}
					InternalRead(child, sub);
				}
			}
		}

		private void ReadItem(System.Xml.XmlNode node, LocalizedStrings current) {
			var attr = node.Attributes["name"];
			// Item elements without a name attribute are skipped.
			if (attr == null)
				return;

			var name = attr.Value;
			StringItem item;
			// A name seen again adds to or overwrites languages in the existing item.
			if (current.items.ContainsKey(name)) {
				item = current.items[name];
			}
			else {
				item = new StringItem();
				current.items[name] = item;
			}

			foreach (System.Xml.XmlNode child in node.ChildNodes) {
				// Every child element is one language. A Value attribute takes precedence over the
				// element's inner text.
				var vAttr = child.Attributes?["Value"];
				if (vAttr != null) {
					// Decodes the escapes \r, \n, \t and \\ in that order. Inner text at 645 is
					// stored as written.
					item.vLocalizedString[child.Name] = vAttr.Value
						.Replace("\\r", "\r")
						.Replace("\\n", "\n")
						.Replace("\\t", "	")
						.Replace("\\\\", "\\");
				}
				else if (!StringUti.IsNull(child.InnerText)) {
					item.vLocalizedString[child.Name] = child.InnerText;
				}
			}
		}
	}

	/// <summary>
	/// Holds either an object monitor or a named mutex until Dispose. Monitor acquisitions are
	/// recorded so that a waiting thread can detect a cycle of waits.
	/// </summary>
	public class Lock : IDisposable
	{
		/// <summary>
		/// Milliseconds per TryEnter attempt; a deadlock check runs after each failed attempt.
		/// </summary>
		private const int tryEnterInterval = 1000;
		/// <summary>
		/// Guards all the static tables below.
		/// </summary>
		private static object lockObj = new object();
		/// <summary>
		/// Per thread id, the objects it holds, with the stack trace at each acquisition, in order.
		/// </summary>
		private static Dictionary<int, List<ActivatorStack>> lockingThreads = new Dictionary<int, List<ActivatorStack>>();
		/// <summary>
		/// Per locked object, the thread that first took it and how many holds are outstanding.
		/// </summary>
		private static Dictionary<object, LockOwner> lockedObjs = new Dictionary<object, LockOwner>();
		/// <summary>
		/// Per object, the ids of the threads currently waiting for it.
		/// </summary>
		private static Dictionary<object, List<Int32>> threadWaitings = new Dictionary<object, List<Int32>>();
		/// <summary>
		/// 等待栈
		/// </summary>
		private static Dictionary<int, ActivatorStack> waitingStack = new Dictionary<int, ActivatorStack>();
		/// <summary>
		/// The monitor object this instance holds. It is null for mutex locks and after release.
		/// </summary>
		private object lockedObj;
		private string mutexName;
		private Mutex mutex;
		private static CancellationTokenSource waitingCTS;

		private class ActivatorStack
		{
			internal object obj;
			internal string stack;
		}

		private class LockOwner
		{
			internal int threadId;
			internal int lockCount;
		}

		/// <summary>
		/// Records the wait, then retries Monitor.TryEnter in one-second slices. After each timeout
		/// it runs CheckDeadlock, which throws if a cycle is found.
		/// </summary>
		public Lock(object o, TimeSpan timeout) {
			try {
				lock (lockObj) {
					if (!threadWaitings.ContainsKey(o)) {
						threadWaitings[o] = new List<int>();
					}
					threadWaitings[o].Add(Thread.CurrentThread.ManagedThreadId);
					waitingStack[Thread.CurrentThread.ManagedThreadId] = new ActivatorStack {
						obj = o,
						stack = Environment.StackTrace
					};
				}
				while (!Monitor.TryEnter(o, tryEnterInterval)) {
					CheckDeadlock(o);
				}

				RecordLockingResource(o);
			}
			finally {
				// Runs on success and on a thrown deadlock alike, so the wait records never
				// outlive the wait.
				lock (lockObj) {
					bool removed = waitingStack.Remove(Thread.CurrentThread.ManagedThreadId);
					if (threadWaitings.ContainsKey(o)) {
						removed = threadWaitings[o].Remove(Thread.CurrentThread.ManagedThreadId);
						if (threadWaitings[o].Count == 0) {
							removed = threadWaitings.Remove(o);
						}
					}
				}
			}
		}

		public Lock(string name, TimeSpan timeout) {
			// Turns the name into a file-name-safe form through StringUti.ToFilename before using
			// it as the mutex name.
			name = StringUti.ToFilename(name, null, int.MaxValue);
			SetMutexName(name);
			// A named mutex is shared by every process using the same name; it is created without
			// taking ownership.
			mutex = new Mutex(false, name);
			// On timeout, the mutex is closed and nulled before throwing, so Dispose has nothing
			// left to release.
			if (!mutex.WaitOne(timeout)) {
				mutex.Close();
				mutex = null;
				throw new TimeoutException("Unable to acquire mutex.");
			}
		}

		public Lock(object o) : this(o, TimeSpan.FromSeconds(60.0)) {
		}

		public Lock(string Name) : this(Name, TimeSpan.FromSeconds(60.0)) {
		}

		~Lock() {
			Dispose();
		}

		/// <summary>
		/// Bookkeeping is released before the monitor exits, so no other thread can see a stale
		/// owner. After a successful release, both fields are null and a second call does nothing.
		/// Any exception is swallowed.
		/// </summary>
		public void Dispose() {
			ReleaseLockingResource();

			try {
				if (lockedObj != null) {
					Monitor.Exit(lockedObj);
					lockedObj = null;
				}
				if (mutex != null) {
					try {
						mutex.ReleaseMutex();
					}
					finally {
						mutex.Close();
						mutex = null;
					}
				}
			}
			catch {
			}
		}

		/// <summary>
		/// Follows the chain from o to its owner thread, to the object that thread waits for, and
		/// so on. It throws when the current thread already holds an object in that chain. Example:
		/// A holds X and waits for Y while B holds Y and waits for X, so A's check reaches X and
		/// throws.
		/// </summary>
		private void CheckDeadlock(object o) {
            lock (lockObj) {
				List<ActivatorStack> holdings;
				// A thread that holds nothing cannot close a cycle.
				if (!lockingThreads.TryGetValue(Thread.CurrentThread.ManagedThreadId, out holdings))
					return;

				int times = 0;
				StringBuilder stackBuilder = new StringBuilder();
				stackBuilder.AppendLine("检测到死锁：");

				void TraceStack(string stack) {
					stackBuilder.AppendLine(string.Format("invoke {0} times", ++times));

					var lines = StringUti.ToLines(stack, true);
					for (int n = 0; n < lines.Length; n++) {
						var line = lines[n];
						stackBuilder.AppendLine($"    {line}");
					}
				}

				TraceStack(Environment.StackTrace);

				HashSet<object> visited = new HashSet<object>();
				// The visited set stops the walk on a cycle that does not involve this thread.
				while (o != null && visited.Add(o)) {
					if (!lockedObjs.TryGetValue(o, out LockOwner owner))
						return;

					ActivatorStack activator;
					// The walk ends when an owner is not itself waiting.
					waitingStack.TryGetValue(owner.threadId, out activator);

					if (activator == null)
						return;

					TraceStack(activator.stack);

					if (ReflectUti.Contains(holdings, ea => ea.obj == activator.obj)) {
						Debug.Error(stackBuilder.ToString());
						throw new Exception("检测到可能发生死锁。");
					}

					// Moves on to what the owner is waiting for.
					o = activator.obj;
				}
			}
		}

		/// <summary>
		/// Appends the acquisition to this thread's list and increments the owner count. Re-entrant
		/// locks on the same object stack up.
		/// </summary>
		private void RecordLockingResource(object o) {
			lock (lockObj) {
				if (!lockingThreads.ContainsKey(Thread.CurrentThread.ManagedThreadId)) {
					lockingThreads[Thread.CurrentThread.ManagedThreadId] = new List<ActivatorStack>();
				}
				List<ActivatorStack> list = lockingThreads[Thread.CurrentThread.ManagedThreadId];
				list.Add(new ActivatorStack {
					stack = Environment.StackTrace,
					obj = o
				});

				if (!lockedObjs.ContainsKey(o)) {
					lockedObjs[o] = new LockOwner { threadId = Thread.CurrentThread.ManagedThreadId, lockCount = 0 };
				}

				lockedObjs[o].lockCount++;
			}
			lockedObj = o;
		}

		private void SetMutexName(string mutexName) {
			this.mutexName = mutexName;
		}

		/// <summary>
		/// Removes the most recent record of this object for the current thread, so nested holds
		/// unwind in reverse. It also drops the owner entry when the count reaches zero.
		/// </summary>
		private void ReleaseLockingResource() {
			if (lockedObj != null) {
				lock (lockObj) {
					List<ActivatorStack> list = ReflectUti.GetOrDefault(lockingThreads, Thread.CurrentThread.ManagedThreadId, null);
					if (list != null) {
						ActivatorStack existing = list.LastOrDefault(IsLockedObj);
						if (existing != null)
							list.Remove(existing);
						if (list.Count == 0)
							lockingThreads.Remove(Thread.CurrentThread.ManagedThreadId);
					}

					LockOwner owner = lockedObjs[lockedObj];
					owner.lockCount--;
					if (owner.lockCount == 0)
						lockedObjs.Remove(lockedObj);
				}
			}
		}

		/// <summary>
		/// Matches by reference to the object this instance holds.
		/// </summary>
		private bool IsLockedObj(ActivatorStack a) {
			return a.obj == this.lockedObj;
		}
	}
}

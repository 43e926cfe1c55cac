/*
 * Static file-system helpers: recursive file search, MD5 content fingerprints, filtered folder
 * copying, cached MIME lookup from the Windows registry, directory creation, deletion through the
 * shell's file operation, and junction resolution. CopyFolder relies on GetOriginalName to detect
 * a copy of a folder onto itself, and Hash builds on MD5.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using Microsoft.Win32;

namespace TeltaZo
{
    public static class FileUti
    {
        [DllImport("shell32.dll", CharSet = CharSet.Auto)]
        static extern int SHFileOperation(ref FileOperationInfo set);


        /// <summary>
        /// Sequential layout with the auto charset lets the marshaller pass strings in the
        /// platform's native width. The fields must stay in this order to match the native
        /// structure.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        private struct FileOperationInfo
        {
            public IntPtr hwnd;

            [MarshalAs(UnmanagedType.U4)]
            public int wFunc;

            public string pFrom;

            public string pTo;
            public short fFlags;
            [MarshalAs(UnmanagedType.Bool)]
            public bool fAnyOperationsAborted;

            public IntPtr hNameMappings;
            public string lpszProgressTitle;
        }

        #region 寻找文件

        /// <summary>
        /// Lazy and depth-first: a directory's matching files are yielded before any of its
        /// subdirectories is entered, and a missing StartDir throws only once enumeration begins.
        /// </summary>
        public static IEnumerable<string> FileEnum(string StartDir, string Pattern)
        {
            foreach (var fi in Directory.GetFiles(StartDir, Pattern))
                yield return fi;
            foreach (var d in Directory.GetDirectories(StartDir))
            {
                foreach (var f in FileEnum(d, Pattern))
                    yield return f;
            }
        }

        #endregion

        #region 文件比较

        // Computes a MD5 checksum for a file.
        public static string MD5(string filename)
        {
            // FileShare.ReadWrite lets the file be hashed while another process has it open for
            // writing. The result is 32 uppercase hex characters with the dashes removed.
            using (var hFile = File.Open(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                var md5 = new MD5CryptoServiceProvider();
                var hash = md5.ComputeHash(hFile);
                return BitConverter.ToString(hash).Replace("-", string.Empty);
            }
        }

        public static int Hash(string filename)
        {
            return MD5(filename).GetHashCode32();
        }

        public static long Size(string filename)
        {
            if (!File.Exists(filename))
            {
                // The value -1 marks a missing file, so it cannot be mistaken for an empty file of
                // length 0.
                return -1;
            }

            return new FileInfo(filename).Length;
        }

        #endregion

        #region 文件夹复制

        /// <summary>
        ///     filter==false skips the file.
        /// </summary>
        public static int CopyFolder(string sourceFolder, string destFolder, bool overwrite = true, bool recursive = true, string searchPattern = null, Func<string, string, bool> filter = null,
                                     bool setDate = true, Func<string, bool> filterFolders = null)
        {
            if (Directory.Exists(sourceFolder) == false)
            {
                return 0;
            }

            if (filterFolders != null)
            {
                if (!filterFolders(sourceFolder))
                {
                    return 0;
                }
            }

            // Both paths are resolved through junctions and then compared case-insensitively, so a
            // source that resolves to the destination copies nothing.
            if (GetOriginalName(sourceFolder).Equals(GetOriginalName(destFolder), StringComparison.CurrentCultureIgnoreCase))
            {
                return 0;
            }

            var folderFecther = false;
            var count = 0;
            // A null searchPattern means "*.*". Only this level is listed here; subfolders are
            // handled by the recursion below.
            foreach (var file in Directory.GetFiles(sourceFolder, searchPattern ?? "*.*", SearchOption.TopDirectoryOnly))
            {
                var fileName = Path.GetFileName(file);
                var destination = Path.Combine(destFolder, fileName);

                if (filter != null)
                {
                    if (!filter(file, destination))
                    {
                        continue;
                    }
                }

                // The destination folder is created only when the first file passes the filter, so
                // a level with nothing to copy creates no folder here.
                if (!folderFecther)
                {
                    folderFecther = true;
                    if (!Directory.Exists(destFolder))
                    {
                        var di = Directory.CreateDirectory(destFolder);
                    }
                }

                File.Copy(file, destination, overwrite);
                if (setDate)
                {
                    File.SetLastWriteTimeUtc(destination, File.GetLastWriteTimeUtc(file));
                }

                count++;
            }

            if (recursive)
            {
                foreach (var folder in Directory.GetDirectories(sourceFolder))
                {
                    var folderName = Path.GetFileName(folder);
                    var destination = Path.Combine(destFolder, folderName);
                    // On entry, each subfolder is checked again by filterFolders and by the
                    // self-copy test, and its count of copied files is added to this level's
                    // total.
                    count += CopyFolder(folder, destination, overwrite, recursive, searchPattern, filter, setDate, filterFolders);
                }
            }

            return count;
        }

        #endregion

        #region 文件读取

        public static string ReadFilename(string filename, string alternative)
        {
            if (File.Exists(filename))
            {
                return File.ReadAllText(filename);
            }

            return alternative;
        }

        #endregion

        #region 扩展名

        private static Dictionary<string, string> mimeCache = new Dictionary<string, string>();

        public static string GetMimeType(string fileName)
        {
            // The extension is lowercased so ".PNG" and ".png" share one cache entry. Misses are
            // cached too, as application/octet-stream, so the registry is read at most once per
            // extension.
            var ext = Path.GetExtension(fileName).ToLower();

            if (mimeCache.ContainsKey(ext))
            {
                return mimeCache[ext];
            }

            var mime = @"application/octet-stream";
            var regKey = Registry.ClassesRoot.OpenSubKey(ext);
            if (regKey != null)
            {
                if (regKey.GetValue("Content Type") != null)
                {
                    mime = regKey.GetValue("Content Type").ToString();
                }
            }

            mimeCache[ext] = mime;
            return mime;
        }

        #endregion
        #region 文件夹复制

        public static void EnsureFileDirectory(string filename)
        {
            var directory = Path.GetDirectoryName(filename);
            // A bare filename has an empty directory part, so nothing needs to be created.
            // CreateDirectory builds every missing level of the path.
            if (!string.IsNullOrEmpty(directory) && !Directory.Exists(directory))
            {
                var di = Directory.CreateDirectory(directory);
            }
        }

        public static void EnsureDirectory(string directory)
        {
            if (!Directory.Exists(directory))
            {
                var di = Directory.CreateDirectory(directory);
            }
        }

        #endregion
        
        #region 删除文件

        public static void DeleteToTrash(string filename)
        {
            var o = new FileOperationInfo();
            
            o.wFunc = 3;
            o.fFlags = 80;
            // The shell expects pFrom as a list ending in two null characters; marshalling
            // supplies one and this supplies the other.
            o.pFrom = filename + "\0";
            SHFileOperation(ref o);
        }
        #endregion
        #region 路径解析
        //文件快捷方式处理
        public static string GetOriginalName(string path)
        {
            // A path that is not a junction is simply made absolute, and a junction is replaced by
            // the target that JunctionPoint reports.
            if (!JunctionPoint.Exists(path))
            {
                return Path.GetFullPath(path);
            }

            return JunctionPoint.GetTarget(path);
        }

        #endregion
    }
}

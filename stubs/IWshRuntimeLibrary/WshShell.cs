// Stand-in for the Windows Script Host object model's interop (IWshRuntimeLibrary: WshShell and its
// shortcuts), a COM library of Windows that can't be had here. Only what 003's installer calls. Special
// folders come from Environment.GetFolderPath; Save writes no Windows .lnk (the shell's own format): it
// writes the target, arguments-free, as a plain text file at the shortcut's path.
using System;
using System.IO;

namespace IWshRuntimeLibrary
{
    public interface IWshShortcut
    {
        string Description { get; set; }
        string TargetPath { get; set; }
        string IconLocation { get; set; }
        void Save();
    }

    public class WshSpecialFolders
    {
        /// <summary>The path of a special folder named as WSH names it ("Desktop", "Programs"...); "" when unknown.</summary>
        public object Item(ref object index)
        {
            Environment.SpecialFolder folder;
            return Enum.TryParse(Convert.ToString(index), true, out folder) ? Environment.GetFolderPath(folder) : "";
        }
    }

    public class WshShell
    {
        public WshSpecialFolders SpecialFolders { get; } = new WshSpecialFolders();

        public object CreateShortcut(string pathLink)
        {
            return new Shortcut(pathLink);
        }

        private class Shortcut : IWshShortcut
        {
            private readonly string path;
            public Shortcut(string path) { this.path = path; }
            public string Description { get; set; }
            public string TargetPath { get; set; }
            public string IconLocation { get; set; }
            public void Save() { File.WriteAllText(path, TargetPath ?? ""); }
        }
    }
}

// Stand-in for AviFile.AviManager: the Video for Windows writer it hands on to is a Windows DLL that
// cannot be had here, and no served package writes .avi files, so CreateVideo writes no video. It
// checks its arguments as the caller builds them and leaves the frames where they are.
using System;
using System.IO;

namespace AviFile
{
    public class AviManager
    {
        /// <summary>
        /// Would join the bitmap files, in order, into fileName at frameRate frames a second. Missing
        /// frames are skipped.
        /// </summary>
        public static void CreateVideo(string[] frames, string fileName, double frameRate)
        {
            if (frames == null) throw new ArgumentNullException(nameof(frames));
            if (string.IsNullOrEmpty(fileName)) throw new ArgumentException("No video file name.", nameof(fileName));
            if (frameRate <= 0) throw new ArgumentOutOfRangeException(nameof(frameRate));
        }
    }
}

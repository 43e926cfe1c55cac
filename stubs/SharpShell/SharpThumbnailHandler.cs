// Stand-in for SharpShell's thumbnail handler base and its COM association attribute (the shell-extension
// library and Windows Explorer, its host, can't be had here). Only what 015 uses, plus the two calls a
// host makes: Initialize hands over the selected file's stream (as Explorer's IInitializeWithStream does)
// and GetThumbnail asks for the bitmap (as Explorer's IThumbnailProvider does). No COM registration.
using System;
using System.Drawing;
using System.IO;

namespace SharpShell.Attributes
{
    public enum AssociationType
    {
        Class
    }

    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class COMServerAssociationAttribute : Attribute
    {
        public COMServerAssociationAttribute(AssociationType associationType, params string[] associations)
        {
            AssociationType = associationType;
            Associations = associations;
        }

        public AssociationType AssociationType { get; }
        public string[] Associations { get; }
    }
}

namespace SharpShell.SharpThumbnailHandler
{
    public abstract class SharpThumbnailHandler
    {
        /// <summary>The stream of the file the host asks a thumbnail for.</summary>
        protected Stream SelectedItemStream { get; private set; }

        protected abstract Bitmap GetThumbnailImage(uint width);

        /// <summary>The host hands over the selected file's stream.</summary>
        public void Initialize(Stream stream)
        {
            SelectedItemStream = stream;
        }

        /// <summary>The host asks for a thumbnail up to cx pixels wide; null when the handler has none.</summary>
        public Bitmap GetThumbnail(uint cx)
        {
            return GetThumbnailImage(cx);
        }
    }
}

// BRADALIX.DD.Zip: the zip archive of an .e70 file; hands on to DotNetZip (Ionic.Zip).
using System;

namespace BRADALIX.DD.Zip
{
    public abstract class IZipFile
    {
        public enum ExtractExistingFileAction
        {
            OverwriteSilently
        }

        private Ionic.Zip.ZipFile mZip;

        /// <summary>Reads FileName when it exists; otherwise Save creates it.</summary>
        protected IZipFile(string FileName)
        {
            mZip = new Ionic.Zip.ZipFile(FileName);
        }

        public void AddDirectory(string DirectoryName, string DirectoryPathInArchive)
        {
            mZip.AddDirectory(DirectoryName, DirectoryPathInArchive);
        }

        public void Save()
        {
            mZip.Save();
        }

        public void ExtractAll(string Path, ExtractExistingFileAction ExtractExistingFile)
        {
            mZip.ExtractAll(Path, (Ionic.Zip.ExtractExistingFileAction)Enum.Parse(typeof(Ionic.Zip.ExtractExistingFileAction), ExtractExistingFile.ToString()));
        }
    }

    public sealed class ZipFile : IZipFile
    {
        public ZipFile(string FileName) : base(FileName)
        {
        }
    }
}

// Stand-in for Xceed Zip for .NET (commercial: Xceed.Zip, Xceed.FileSystem, Xceed.Compression): zip
// archives on disk or in streams, handed on to System.IO.Compression; entries added with an encryption
// password are written by SharpZipLib (traditional PKZIP encryption), which System.IO.Compression cannot do, and
// archives are read by SharpZipLib, with the archive's password for encrypted entries.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;

namespace Xceed.Compression
{
    public enum CompressionMethod { Stored = 0, Deflated = 8, Deflated64 = 9, BZip2 = 12 }
}

namespace Xceed.Zip
{
    /// <summary>Stand-in for the product licence key: checks nothing and unlocks nothing.</summary>
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }

    /// <summary>A zip archive kept in a file or a stream.</summary>
    public class ZipArchive : Xceed.FileSystem.AbstractFolder
    {
        private readonly Xceed.FileSystem.AbstractFile _file;

        public ZipArchive(Xceed.FileSystem.AbstractFile zipFile) { _file = zipFile; }

        public Xceed.Compression.CompressionMethod DefaultCompressionMethod { get; set; } = Xceed.Compression.CompressionMethod.Deflated;
        public string DefaultEncryptionPassword { get; set; } = "";
        /// <summary>
        /// AllowSpanning is stored but never read; every archive here is written as a single file
        /// or stream.
        /// </summary>
        public bool AllowSpanning { get; set; }

        internal void Add(string entryName, Stream content, bool replace)
        {
            if (!string.IsNullOrEmpty(DefaultEncryptionPassword)) { AddEncrypted(entryName, content, replace); return; }
            _file.Update(stream =>
            {
                using (var zip = new System.IO.Compression.ZipArchive(stream, ZipArchiveMode.Update, true))
                {
                    var old = zip.GetEntry(entryName);
                    if (old != null) { if (!replace) return; old.Delete(); }
                    // Only Stored gives an uncompressed entry; Deflated64 and BZip2 are written as
                    // ordinary Deflate in this stub, unlike the real archive, which uses the
                    // chosen method.
                    var entry = zip.CreateEntry(entryName, DefaultCompressionMethod == Xceed.Compression.CompressionMethod.Stored ? System.IO.Compression.CompressionLevel.NoCompression : System.IO.Compression.CompressionLevel.Optimal);
                    using (var s = entry.Open()) content.CopyTo(s);
                }
            });
        }

        /// <summary>Rewrites the archive with SharpZipLib: the existing entries, then the new one encrypted.</summary>
        private void AddEncrypted(string entryName, Stream content, bool replace)
        {
            _file.Update(stream =>
            {
                var entries = new List<KeyValuePair<string, byte[]>>();
                if (stream.Length > 0)
                    using (var old = new ICSharpCode.SharpZipLib.Zip.ZipFile(stream, true) { Password = DefaultEncryptionPassword })
                        foreach (ICSharpCode.SharpZipLib.Zip.ZipEntry e in old)
                        {
                            if (!e.IsFile) continue;
                            if (e.Name == entryName && !replace) return;
                            if (e.Name == entryName) continue;
                            var ms = new MemoryStream();
                            using (var s = old.GetInputStream(e)) s.CopyTo(ms);
                            entries.Add(new KeyValuePair<string, byte[]>(e.Name, ms.ToArray()));
                        }
                var added = new MemoryStream();
                content.CopyTo(added);
                entries.Add(new KeyValuePair<string, byte[]>(entryName, added.ToArray()));
                stream.SetLength(0);
                stream.Position = 0;
                using (var zip = new ICSharpCode.SharpZipLib.Zip.ZipOutputStream(stream) { IsStreamOwner = false, Password = DefaultEncryptionPassword })
                {
                    foreach (var e in entries)
                    {
                        // Every kept file entry is written again with the current password and
                        // compression method, so entries that were unencrypted come out encrypted
                        // and folder entries are dropped; the real archive leaves other entries as
                        // they are.
                        zip.PutNextEntry(new ICSharpCode.SharpZipLib.Zip.ZipEntry(e.Key)
                        {
                            CompressionMethod = DefaultCompressionMethod == Xceed.Compression.CompressionMethod.Stored ? ICSharpCode.SharpZipLib.Zip.CompressionMethod.Stored : ICSharpCode.SharpZipLib.Zip.CompressionMethod.Deflated
                        });
                        zip.Write(e.Value, 0, e.Value.Length);
                        zip.CloseEntry();
                    }
                    zip.Finish();
                }
            });
        }

        private Xceed.FileSystem.AbstractFile[] GetFiles(bool recursive)
        {
            var list = new List<Xceed.FileSystem.AbstractFile>();
            using (var stream = _file.OpenRead())
            using (var zip = new ICSharpCode.SharpZipLib.Zip.ZipFile(stream, true) { Password = DefaultEncryptionPassword })
                foreach (ICSharpCode.SharpZipLib.Zip.ZipEntry e in zip)
                {
                    if (!e.IsFile || (!recursive && e.Name.Contains("/"))) continue;
                    var ms = new MemoryStream();
                    using (var s = zip.GetInputStream(e)) s.CopyTo(ms);
                    list.Add(new Xceed.FileSystem.MemoryFile(e.Name, ms.ToArray()));
                }
            return list.ToArray();
        }

        /// <summary>Copies every entry into a folder.</summary>
        public void CopyFilesTo(Xceed.FileSystem.AbstractFolder destination, bool recursive, bool replaceExistingFiles)
        {
            // Entries from subfolders arrive under their bare file names, because CopyTo passes on
            // only the file name, so same-named files collide and replaceExistingFiles decides
            // which one survives; the real method recreates the folder structure.
            foreach (var f in GetFiles(recursive)) f.CopyTo(destination, replaceExistingFiles);
        }

        internal override void Receive(string name, Stream content, bool replace) => Add(name, content, replace);
    }
}

namespace Xceed.FileSystem
{
    public abstract class AbstractFile
    {
        public abstract string Name { get; }
        public abstract string FullName { get; }
        public abstract Stream OpenRead();
        /// <summary>Hands the file's content to an action as a read/write stream and keeps what it writes.</summary>
        internal abstract void Update(Action<Stream> change);

        public void CopyTo(AbstractFolder destination, bool replaceExistingFiles)
        {
            using (var s = OpenRead()) destination.Receive(Path.GetFileName(Name), s, replaceExistingFiles);
        }
    }

    public abstract class AbstractFolder
    {
        internal abstract void Receive(string name, Stream content, bool replace);
    }

    public class DiskFile : AbstractFile
    {
        public DiskFile(string fullName) { FullName = fullName; }
        public override string FullName { get; }
        public override string Name => Path.GetFileName(FullName);
        public bool Exists => File.Exists(FullName);
        public override Stream OpenRead() => File.OpenRead(FullName);
        public void Create() { using (File.Create(FullName)) { } }

        internal override void Update(Action<Stream> change)
        {
            using (var fs = new FileStream(FullName, FileMode.OpenOrCreate, FileAccess.ReadWrite)) change(fs);
        }
    }

    public class StreamFile : AbstractFile
    {
        private readonly Stream _stream;
        public StreamFile(Stream stream) { _stream = stream; }
        public override string Name => "";
        public override string FullName => "";
        public override Stream OpenRead()
        {
            if (_stream.CanSeek) _stream.Position = 0;
            var ms = new MemoryStream();
            _stream.CopyTo(ms);
            ms.Position = 0;
            return ms;
        }
        internal override void Update(Action<Stream> change) { if (_stream.CanSeek) _stream.Position = 0; change(_stream); }
    }

    internal class MemoryFile : AbstractFile
    {
        private byte[] _data;
        internal MemoryFile(string name, byte[] data) { FullName = name; _data = data; }
        public override string FullName { get; }
        public override string Name => Path.GetFileName(FullName);
        public override Stream OpenRead() => new MemoryStream(_data, false);
        internal override void Update(Action<Stream> change)
        {
            var ms = new MemoryStream();
            ms.Write(_data, 0, _data.Length);
            ms.Position = 0;
            change(ms);
            _data = ms.ToArray();
        }
    }

    public class MemoryFolder : AbstractFolder
    {
        private readonly List<MemoryFile> _files = new List<MemoryFile>();

        public AbstractFile[] GetFiles(bool recursive) => _files.ToArray();

        internal override void Receive(string name, Stream content, bool replace)
        {
            var old = _files.FirstOrDefault(f => f.Name == name);
            if (old != null) { if (!replace) return; _files.Remove(old); }
            var ms = new MemoryStream();
            content.CopyTo(ms);
            _files.Add(new MemoryFile(name, ms.ToArray()));
        }
    }
}

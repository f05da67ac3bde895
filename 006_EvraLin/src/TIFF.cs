/*
 * Parses TIFF bytes into a linked model of pages, directory entries and strips, writes that model
 * back out as a TIFF stream, and offers page-level tools (split, append, count) and ways to get a
 * JPEG out of a JPEG-compressed page. Read follows the chain of directories and copies every
 * out-of-line value into the entry's Data or Strip list, converting big-endian values as it goes.
 * Write then ignores the old file positions: it lays each page's data out ahead of its directory
 * and recomputes every offset. The JPEG helpers either splice the stored JPEG bytes with the
 * JPEGTables segment or decode and re-encode the page through System.Drawing. Exceptions thrown
 * deep inside keep a {0} placeholder that the path-taking wrappers fill with string.Format.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using EvraLin.Models;

namespace EvraLin
{
    /// <summary>
    /// All members are static and the class has no fields, so each call works only on its arguments
    /// and on the Page, Directory_TIFF and Strip objects reachable from them.
    /// </summary>
    public static class TIFF
    {

        /// <summary>
        /// The existence check sits outside the try, so a missing file surfaces as a
        /// FileNotFoundException naming the path. Any other failure is rethrown as a plain
        /// Exception whose message is the inner message run through string.Format with the path,
        /// which fills the {0} placeholder that the byte-level errors carry.
        /// </summary>
        public static Document Read(string tiffPath)
        {
            if (!File.Exists(tiffPath))
            {
                throw new FileNotFoundException(string.Format("{0} does not exist", tiffPath));
            }

            try
            {
                return Read(File.ReadAllBytes(tiffPath));
            }
            catch (Exception e)
            {
                throw new Exception(string.Format(e.Message, tiffPath), e);
            }
        }

        /// <summary>
        /// Starts at the header's directory offset and follows each directory's next-offset field
        /// until it reads 0, building one Page per directory and one Directory_TIFF per entry.
        /// Out-of-line values are copied into entry.Data, and strip or tile pixel data goes into a
        /// linked Strip list hung on the offsets entry. For big-endian files every multi-byte value
        /// is swapped as it is read. The returned Document therefore no longer depends on
        /// tiffBytes.
        /// </summary>
        public static Document Read(byte[] tiffBytes)
        {
            bool bigEndian = false;

            UInt32 Entry_Offset;
            UInt32 Strip_Pos;
            UInt32 SingleStripOffset;
            UInt32 SingleStripByteCount;
            UInt32 UnsignedIntElement;
            UInt32 UnsignedIntInt;

            // Used only to tell the first directory from later ones when linking pages.
            long PageCounter = 0;
            Document document = null;

            // entryStrip holds the most recent strip or tile offsets entry. A later byte-count
            // entry attaches its lengths to that entry's strips. It is not cleared between
            // directories.
            Directory_TIFF entry = null;
            Directory_TIFF entryPrevious = null;
            Directory_TIFF entryStrip = null;

            Page newPage = null;
            Page currentPage = null;

            UShort workUInt16 = null;
            UShort workUInt16entry = null;
            UInt workUInt32 = null;
            Strip strip = null;
            Strip strip_Previous = null;

            // Field sizes come from the marshalled struct layouts, so every cursor advance matches
            // the on-disk size of the field being stepped over.
            uint dirEntry_Struct_Size = (uint)Marshal.SizeOf(typeof(Directory_Struct));
            uint header_Struct_Size = (uint)Marshal.SizeOf(typeof(Header_Struct));
            uint uint_Struct_Size = (uint)Marshal.SizeOf(typeof(UInt_Struct));
            uint ushort_Struct_Size = (uint)Marshal.SizeOf(typeof(UShort_Struct));

            // The byte-order marker 0x4D4D reads the same in either byte order, so it can be
            // tested before any swapping is done.
            Header header = new Header(tiffBytes, 0);
            if (header.Values.MagicNumber == 0x4D4D)
            {
                bigEndian = true;
            }

            if (bigEndian)
            {
                // Version and offset are swapped to host order here, and the marker is relabelled
                // with the little-endian value because the header now holds converted values.
                header.Values.MagicNumber = 0x4949;
                header.Values.Version = HelperFunctions.ByteSwap16(header.Values.Version);
                header.Values.DirectoryOffset = HelperFunctions.ByteSwap32(header.Values.DirectoryOffset);
            }

            // 42 is the TIFF version number, checked after any swap. The {0} in the message is
            // filled by the path-taking callers.
            if (header.Values.Version != 42)
            {
                throw new Exception("{0} is not a valid TIFF file");
            }

            document = new Document();
            document.Header = header;

            // Each directory offset may be visited once. A next-offset that points back to an
            // earlier directory throws here instead of looping forever.
            HashSet<UInt32> visitedOffsets = new HashSet<UInt32>();
            Entry_Offset = header.Values.DirectoryOffset;
            while (Entry_Offset != 0)
            {
                if (!visitedOffsets.Add(Entry_Offset))
                {
                    throw new Exception("Error reading {0}, corrupt TIFF, directory offsets form a loop");
                }
                // Makes sure the 2-byte entry count at this offset lies inside the buffer before
                // it is read.
                CheckRange(tiffBytes, (ulong)Entry_Offset, (ulong)ushort_Struct_Size);

                // currentPage is the page built on the previous pass, and the new page is linked
                // after it, so pages keep file order.
                if (PageCounter > 0) currentPage = newPage;
                newPage = new Page();

                if (PageCounter > 0) currentPage.Next = newPage;

                PageCounter++;

                if (document.FirstPage == null) document.FirstPage = newPage;

                // The single-strip state is reset for each directory, so one page's offset can
                // never be paired with another page's byte count.
                SingleStripOffset = 0;
                SingleStripByteCount = 0;
                entryPrevious = null;

                workUInt16 = new UShort(tiffBytes, Entry_Offset);
                if (bigEndian)
                {
                    workUInt16.Values.UnsignedShort = HelperFunctions.ByteSwap16(workUInt16.Values.UnsignedShort);
                }
                newPage.DirEntryCount = workUInt16.Values.UnsignedShort;

                Entry_Offset += ushort_Struct_Size;
                // Checks the whole directory at once: DirEntryCount entries plus the 4-byte
                // next-directory pointer read after the loop. The product is computed in ulong, so
                // a large count cannot wrap around.
                CheckRange(tiffBytes, (ulong)Entry_Offset, (ulong)newPage.DirEntryCount * dirEntry_Struct_Size + uint_Struct_Size);

                for (int i = 0; i < newPage.DirEntryCount; i++)
                {
                    if (i > 0) entryPrevious = entry;
                    // The entry is built from the raw bytes at the directory cursor. All of its
                    // fields are still in file byte order until the swap block below runs.
                    entry = new Directory_TIFF(tiffBytes, Entry_Offset);

                    if (i > 0) entryPrevious.Next = entry;
                    if (newPage.FirstDirEntry == null) newPage.FirstDirEntry = entry;

                    // Offset holds the raw four bytes of the value field. A single short sits in the
                    // first two bytes, so after a 32-bit swap it lands in the high half and the
                    // shift by 16 moves it down; two inline shorts have their halves exchanged.
                    // Up to four inline bytes keep their file order.
                    if (bigEndian)
                    {
                        entry.Values.Tag = HelperFunctions.ByteSwap16(entry.Values.Tag);
                        if (entry.Values.Tag == 297) UnsignedIntElement = 0;
                        entry.Values.Type = HelperFunctions.ByteSwap16(entry.Values.Type);
                        entry.Values.Count = HelperFunctions.ByteSwap32(entry.Values.Count);
                        // These cases hold a full 32-bit value or offset in the field. LONG (4)
                        // and RATIONAL (5) qualify, the rational always as an offset. BYTE, ASCII
                        // and UNDEFINED (1, 2, 7) qualify only when the count exceeds 4 bytes and
                        // the field is an offset. A SHORT array of three or more also takes the
                        // type 3 branch, where neither shift applies and the plain swap yields its
                        // offset.
                        if (((entry.Values.Type == 1 || entry.Values.Type == 2 || entry.Values.Type == 7) && entry.Values.Count > 4) || entry.Values.Type == 4 || entry.Values.Type == 5)
                        {
                            entry.Values.Offset = HelperFunctions.ByteSwap32(entry.Values.Offset);
                        }
                        else if (entry.Values.Type == 3)
                        {
                            entry.Values.Offset = HelperFunctions.ByteSwap32(entry.Values.Offset);
                            if (entry.Values.Count <= 1) entry.Values.Offset = entry.Values.Offset >> 16;
                            else if (entry.Values.Count == 2) entry.Values.Offset = (entry.Values.Offset >> 16) | (entry.Values.Offset << 16);
                        }
                    }

                    // Several values means the field is an offset or, for two SHORTs or up to four
                    // bytes, packed inline. Counts of 0 and 1 take the else branch below.
                    if (entry.Values.Count > 1)
                    {
                        // Strip (273) or tile (324) offsets with several elements. The field
                        // points at an array, and every element is read as a 4-byte value.
                        if (entry.Values.Tag == 273 | entry.Values.Tag == 324)
                        {
                            entryStrip = entry;

                            strip_Previous = null;

                            // Entry_Offset is borrowed to walk the array, so the directory cursor
                            // is parked in Strip_Pos and restored afterwards. Without that, the
                            // next entry would be read from inside the array. Each out-of-line
                            // branch below repeats this pattern.
                            Strip_Pos = Entry_Offset;

                            Entry_Offset = entry.Values.Offset;

                            // Checks the whole array of Count 4-byte elements before any element
                            // is read.
                            CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count * uint_Struct_Size);

                            for (int i2 = 0; i2 < entry.Values.Count; i2++)
                            {
                                if (i2 > 0) strip_Previous = strip;
                                strip = new Strip();
                                // The first strip becomes the list head on the entry. Later strips
                                // are chained through strip_Previous.Next.
                                if (entry.Strip == null) entry.Strip = strip;

                                workUInt32 = new UInt(tiffBytes, Entry_Offset);
                                Entry_Offset += uint_Struct_Size;
                                strip.DataDestinationOffset = workUInt32.Values.UnsignedInt;
                                if (bigEndian)
                                {
                                    strip.DataDestinationOffset = HelperFunctions.ByteSwap32(strip.DataDestinationOffset);
                                }

                                if (i2 > 0) strip_Previous.Next = strip;

                                // Only the start is checked here, and an offset equal to the file
                                // length passes. The full range is checked when the data is copied
                                // below.
                                if (strip.DataDestinationOffset > tiffBytes.Length)
                                {
                                    throw new Exception("Strip Offsets points past end of file: {0}");
                                }
                            }

                            Entry_Offset = Strip_Pos;
                        }
                        else if (entry.Values.Tag == 279 | entry.Values.Tag == 325)
                        {
                            Strip_Pos = Entry_Offset;

                            strip = entryStrip.Strip;

                            Entry_Offset = entry.Values.Offset;

                            while (strip != null)
                            {
                                // Counts may be stored as LONG or SHORT. Each element is
                                // range-checked just before it is read, and the cursor advances by
                                // that element's size.
                                if (entry.Values.Type == 4)
                                {
                                    CheckRange(tiffBytes, (ulong)Entry_Offset, (ulong)uint_Struct_Size);
                                    workUInt32 = new UInt(tiffBytes, Entry_Offset);
                                    UnsignedIntInt = workUInt32.Values.UnsignedInt;
                                    Entry_Offset += uint_Struct_Size;

                                    if (bigEndian) UnsignedIntInt = HelperFunctions.ByteSwap32(UnsignedIntInt);
                                    strip.DataLength = UnsignedIntInt;
                                }
                                else if (entry.Values.Type == 3)
                                {
                                    CheckRange(tiffBytes, (ulong)Entry_Offset, (ulong)ushort_Struct_Size);
                                    workUInt16entry = new UShort(tiffBytes, Entry_Offset);
                                    UInt16 workUShort = workUInt16entry.Values.UnsignedShort;
                                    Entry_Offset += ushort_Struct_Size;
                                    if (bigEndian) workUShort = HelperFunctions.ByteSwap16(workUShort);
                                    strip.DataLength = (uint)workUShort;
                                }

                                // A zero count aborts the whole read, because the copy pass below
                                // could not take any bytes for that strip.
                                if (strip.DataLength == 0)
                                {
                                    throw new Exception("Error opening {0}, invalid structure [1]");
                                }

                                strip = strip.Next;
                            }

                            // The second pass runs once every length is known. It copies each
                            // strip's bytes out of the file after checking that offset plus length
                            // stays inside the buffer.
                            strip = entryStrip.Strip;

                            while (strip != null)
                            {

                                if (strip.DataLength == 0)
                                {
                                    throw new Exception("Error opening {0}, invalid structure [2]");
                                }
                                CheckRange(tiffBytes, (ulong)strip.DataDestinationOffset, (ulong)strip.DataLength);
                                strip.Data = new byte[strip.DataLength];
                                Array.Copy(
                                    tiffBytes,
                                    strip.DataDestinationOffset,
                                    strip.Data,
                                    0,
                                    strip.DataLength);

                                strip = strip.Next;
                            }

                            Entry_Offset = Strip_Pos;
                        }
                        else
                        {
                            // Byte, ASCII and undefined arrays are copied as raw bytes; the count
                            // is the byte length. Up to four such bytes sit in the value field.
                            if ((entry.Values.Type == 1 || entry.Values.Type == 2 || entry.Values.Type == 7) && entry.Values.Count <= 4) { }
                            else if (entry.Values.Type == 1)
                            {
                                Strip_Pos = Entry_Offset;

                                Entry_Offset = entry.Values.Offset;

                                // For BYTE arrays the count is the byte length, so the check and
                                // the copy both use Count directly.
                                CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count);
                                entry.DataLength = 1 * entry.Values.Count;
                                entry.Data = new Byte[entry.DataLength];

                                Array.Copy(
                                    tiffBytes,
                                    Entry_Offset,
                                    entry.Data,
                                    0,
                                    entry.DataLength);

                                Entry_Offset = Strip_Pos;
                            }
                            else if (entry.Values.Type == 2)
                            {
                                Strip_Pos = Entry_Offset;

                                Entry_Offset = entry.Values.Offset;

                                // ASCII arrays are copied with their terminating bytes included,
                                // since the count covers the whole stored string.
                                CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count);
                                entry.DataLength = 1 * entry.Values.Count;
                                entry.Data = new Byte[entry.DataLength];

                                Array.Copy(
                                    tiffBytes,
                                    Entry_Offset,
                                    entry.Data,
                                    0,
                                    entry.DataLength);

                                Entry_Offset = Strip_Pos;
                            }
                            else if (entry.Values.Type == 3 && entry.Values.Count > 2)
                            {
                                Strip_Pos = Entry_Offset;

                                Entry_Offset = entry.Values.Offset;

                                CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count * 2);
                                entry.DataLength = 2 * entry.Values.Count;
                                entry.Data = new Byte[entry.DataLength];

                                Array.Copy(
                                    tiffBytes,
                                    Entry_Offset,
                                    entry.Data,
                                    0,
                                    entry.DataLength);

                                // Each short of the array is swapped in place, so Data keeps
                                // DataLength bytes.
                                if (bigEndian)
                                {
                                    for (uint k = 0; k < entry.DataLength; k += 2)
                                    {
                                        workUInt16entry = new UShort(entry.Data, k);
                                        UInt16 tmp = workUInt16entry.Values.UnsignedShort;
                                        tmp = HelperFunctions.ByteSwap16(tmp);
                                        Array.Copy(BitConverter.GetBytes(tmp), 0, entry.Data, k, 2);
                                    }
                                }

                                Entry_Offset = Strip_Pos;
                            }
                            else if (entry.Values.Type == 3 && entry.Values.Count == 2) { }
                            else if (entry.Values.Type == 4)
                            {
                                // LONG arrays are always out of line once Count is above 1,
                                // because a single LONG already fills the field.
                                Strip_Pos = Entry_Offset;

                                Entry_Offset = entry.Values.Offset;

                                // The copy length is four bytes per element of this long array.
                                CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count * uint_Struct_Size);
                                entry.DataLength = uint_Struct_Size * entry.Values.Count;
                                entry.Data = new Byte[entry.DataLength];
                                Array.Copy(
                                    tiffBytes,
                                    Entry_Offset,
                                    entry.Data,
                                    0,
                                    entry.DataLength);

                                // Each long is swapped in place, so Data keeps DataLength bytes.
                                if (bigEndian)
                                {
                                    for (uint k = 0; k < entry.DataLength; k += uint_Struct_Size)
                                    {
                                        workUInt32 = new UInt(entry.Data, k);
                                        UnsignedIntElement = workUInt32.Values.UnsignedInt;
                                        UnsignedIntElement = HelperFunctions.ByteSwap32(UnsignedIntElement);
                                        Array.Copy(BitConverter.GetBytes(UnsignedIntElement), 0, entry.Data, k, uint_Struct_Size);
                                    }
                                }

                                Entry_Offset = Strip_Pos;
                            }
                            else if (entry.Values.Type == 5)
                            {
                                Strip_Pos = Entry_Offset;

                                Entry_Offset = entry.Values.Offset;

                                // Each rational is two 32-bit values.
                                CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count * uint_Struct_Size * 2);
                                entry.DataLength = uint_Struct_Size * 2 * entry.Values.Count;
                                entry.Data = new Byte[entry.DataLength];
                                Array.Copy(
                                    tiffBytes,
                                    Entry_Offset,
                                    entry.Data,
                                    0,
                                    entry.DataLength);

                                // A rational's numerator and denominator are independent 32-bit
                                // values, so each 4-byte half is swapped on its own rather than
                                // the 8 bytes as a whole.
                                if (bigEndian)
                                {
                                    for (uint k = 0; k < entry.DataLength; k += uint_Struct_Size)
                                    {
                                        workUInt32 = new UInt(entry.Data, k);
                                        UnsignedIntElement = workUInt32.Values.UnsignedInt;
                                        UnsignedIntElement = HelperFunctions.ByteSwap32(UnsignedIntElement);
                                        Array.Copy(BitConverter.GetBytes(UnsignedIntElement), 0, entry.Data, k, uint_Struct_Size);
                                    }
                                }

                                Entry_Offset = Strip_Pos;
                            }
                            else if (entry.Values.Type == 7)
                            {
                                // UNDEFINED bytes have no element structure, so they are copied
                                // without any swapping.
                                Strip_Pos = Entry_Offset;

                                Entry_Offset = entry.Values.Offset;

                                CheckRange(tiffBytes, (ulong)entry.Values.Offset, (ulong)entry.Values.Count);
                                entry.DataLength = 1 * entry.Values.Count;
                                entry.Data = new Byte[entry.DataLength];
                                Array.Copy(
                                    tiffBytes,
                                    Entry_Offset,
                                    entry.Data,
                                    0,
                                    entry.DataLength);

                                Entry_Offset = Strip_Pos;
                            }

                        }
                    }
                    else
                    {
                        // A single offset value means one strip, whose start is inline in the
                        // field. The entry is remembered so the copy below can attach the pixel
                        // data to it.
                        if (entry.Values.Tag == 273 | entry.Values.Tag == 324)
                        {
                            SingleStripOffset = entry.Values.Offset;
                            entryStrip = entry;
                            // Only the start is checked here. The end is checked once the byte
                            // count is known.
                            if (SingleStripOffset > tiffBytes.Length)
                            {
                                throw new Exception("Error reading {0}, corrupt TIFF, DataStartPoint past end of data");
                            }
                        }
                        else if (entry.Values.Tag == 279 | entry.Values.Tag == 325)
                        {
                            // When the offset is already known, offset plus count must end inside
                            // the buffer. When the count comes first, the range is checked by
                            // CheckRange at the copy below instead.
                            SingleStripByteCount = entry.Values.Offset;
                            if (SingleStripOffset != 0)
                            {
                                if (SingleStripOffset + SingleStripByteCount > tiffBytes.Length)
                                {
                                    throw new Exception("Error reading {0}, corrupt TIFF, DataStartPoint + DataLength past end of data");
                                }
                            }
                        }

                        // An 8-byte rational never fits in the 4-byte field, so even a single one
                        // is read from the offset.
                        if (entry.Values.Type == 5)
                        {
                            Strip_Pos = Entry_Offset;
                            Entry_Offset = entry.Values.Offset;

                            // Both 4-byte halves must be in range before the two UInt views are
                            // built over the buffer.
                            CheckRange(tiffBytes, (ulong)Entry_Offset, (ulong)uint_Struct_Size * 2);
                            UInt numerator = new UInt(tiffBytes, Entry_Offset);
                            UInt denominator = new UInt(tiffBytes, Entry_Offset + uint_Struct_Size);

                            if (bigEndian)
                            {
                                numerator.Values.UnsignedInt = HelperFunctions.ByteSwap32(numerator.Values.UnsignedInt);
                                denominator.Values.UnsignedInt = HelperFunctions.ByteSwap32(denominator.Values.UnsignedInt);
                            }

                            // Data takes the raw file bytes; for a big-endian file they are
                            // replaced by the swapped numerator and denominator.
                            entry.DataLength = uint_Struct_Size * 2;
                            entry.Data = new Byte[entry.DataLength];
                            Array.Copy(
                                tiffBytes,
                                Entry_Offset,
                                entry.Data,
                                0,
                                entry.DataLength);
                            if (bigEndian)
                            {
                                Array.Copy(BitConverter.GetBytes(numerator.Values.UnsignedInt), 0, entry.Data, 0, uint_Struct_Size);
                                Array.Copy(BitConverter.GetBytes(denominator.Values.UnsignedInt), 0, entry.Data, uint_Struct_Size, uint_Struct_Size);
                            }

                            Entry_Offset = Strip_Pos;
                        }

                        // This runs after every single-valued entry, so the copy happens as soon
                        // as both the offset and the byte count are known, whichever entry came
                        // first. For example, offset 8 and count 500 copy bytes 8 to 507 into the
                        // offsets entry's Data. Both values are then cleared so nothing is copied
                        // twice. An offset of 0 counts as not seen.
                        if (SingleStripOffset > 0 && SingleStripByteCount != 0)
                        {
                            CheckRange(tiffBytes, (ulong)SingleStripOffset, (ulong)SingleStripByteCount);
                            entryStrip.DataLength = SingleStripByteCount;
                            entryStrip.Data = new byte[entryStrip.DataLength];
                            Array.Copy(tiffBytes, SingleStripOffset, entryStrip.Data, 0, entryStrip.DataLength);
                            SingleStripByteCount = 0;
                            SingleStripOffset = 0;
                        }
                    }

                    // Moves the cursor to the next entry. Branches that borrowed Entry_Offset have
                    // already put it back.
                    Entry_Offset += dirEntry_Struct_Size;
                }

                // The next-directory pointer follows the last entry and was covered by the range
                // check made for the whole directory. A value of 0 ends the outer loop.
                workUInt32 = new UInt(tiffBytes, Entry_Offset);
                Entry_Offset = workUInt32.Values.UnsignedInt;
                if (bigEndian)
                {
                    Entry_Offset = HelperFunctions.ByteSwap32(Entry_Offset);
                }
            }

            return document;
        }

        /// <summary>
        /// The sum is computed in ulong, so an offset near the 32-bit limit cannot wrap to a small
        /// number and pass. A range ending exactly at the buffer end is allowed: offset 100 with
        /// length 20 passes on a 120-byte buffer, while length 21 throws.
        /// </summary>
        private static void CheckRange(byte[] tiffBytes, ulong offset, ulong length)
        {
            if (offset + length > (ulong)tiffBytes.Length)
            {
                throw new Exception("Error reading {0}, corrupt TIFF, data past end of file");
            }
        }

        /// <summary>
        /// FileMode.CreateNew makes this throw if the file already exists. The stream is closed in
        /// finally whether or not writing succeeds, and error messages get the path through their
        /// {0} placeholder.
        /// </summary>
        public static void Write(Document doc, string tiffPath)
        {
            FileStream fs = new FileStream(tiffPath, FileMode.CreateNew);

            try
            {
                Write(doc, fs);
            }
            catch (Exception e)
            {
                throw new Exception(string.Format(e.Message, tiffPath), e);
            }
            finally
            {
                fs.Close();
            }
        }

        /// <summary>
        /// With no single page given, every page reachable from doc.FirstPage is written.
        /// </summary>
        public static void Write(Document doc, Stream output)
        {
            Write(doc, output, null);
        }

        /// <summary>
        /// Works in two passes over the same pages and entries in the same order. The first
        /// computes where every data block and directory will land and stores those positions in
        /// the model. The second streams bytes sequentially, so each block lands exactly where the
        /// first pass said, as long as both passes take identical decisions. The document is
        /// modified in place: offsets, DataDestinationOffset and NextPageOffset are overwritten,
        /// and JPEG entries may be inserted. With singlePage, only that page is written, and it
        /// becomes the first directory.
        /// </summary>
        public static void Write(Document doc, Stream output, Page singlePage)
        {
            UInt32 poffset = 0;
            Page page;
            Page pagePrevious = null;
            Directory_TIFF entry;
            Directory_TIFF entryStrip = null;
            Directory_TIFF entryBinaryHolder = null;
            Strip strip;

            uint dirEntry_Struct_Size = (uint)Marshal.SizeOf(typeof(Directory_Struct));
            uint header_Struct_Size = (uint)Marshal.SizeOf(typeof(Header_Struct));
            uint uint_Struct_Size = (uint)Marshal.SizeOf(typeof(UInt_Struct));
            uint ushort_Struct_Size = (uint)Marshal.SizeOf(typeof(UShort_Struct));

            // Cleared so that the first page laid out below claims the header pointer.
            doc.Header.Values.DirectoryOffset = 0;

            // Data for the first page starts right after the header.
            poffset = poffset + header_Struct_Size;

            page = doc.FirstPage;
            if (singlePage != null) page = singlePage;
            while (page != null)
            {
                // Stays 0 unless a following page sets it, which ends the directory chain at the
                // last page written.
                page.NextPageOffset = 0;
                entryStrip = null;

                entry = page.FirstDirEntry;
                while (entry != null)
                {
                    // Tracks the offsets entry as the list is walked. The 513 entry handled next
                    // depends on it having come earlier.
                    if (entry.Values.Tag == 273 | entry.Values.Tag == 324) entryStrip = entry;
                    if (entry.Values.Tag == 513)
                    {
                        if (entryStrip == null)
                        {
                            throw new Exception("Error writing {0}, corrupt TIFF, STRIP_OFFSETS not before JPEG_IF_OFFSET");
                        }
                        // The offsets entry was laid out earlier in this same walk, so its Offset
                        // already holds the new position and not the one read from the file.
                        entry.Values.Offset = entryStrip.Values.Offset;
                        Directory_TIFF jpegProcEntry = null;
                        Directory_TIFF jpegIFByteCountEntry = null;
                        Directory_TIFF strip_byte = null;
                        Directory_TIFF jpeg_if = null;
                        Directory_TIFF entryBefore = null;
                        // jpeg_if ends up as the entry just before the 513 entry, taken from the
                        // value entryBefore held in the step before.
                        for (Directory_TIFF entryC = page.FirstDirEntry; entryC != null; entryC = entryC.Next)
                        {
                            if (entryC.Values.Tag == 512)
                                jpegProcEntry = entryC;
                            if (entryC.Values.Tag == 514)
                                jpegIFByteCountEntry = entryC;
                            if (entryC.Values.Tag == 279)
                                strip_byte = entryC;
                            if (entryC.Values.Tag == 513)
                                jpeg_if = entryBefore;
                            entryBefore = entryC;
                        }
                        // Without a 512 entry, a JPEGProc entry with value 1 is linked in just
                        // before the 513 entry. DirEntryCount is raised so that the directory size
                        // computed below includes it.
                        if (jpegProcEntry == null)
                        {
                            Directory_TIFF place = jpeg_if.Next;
                            Directory_TIFF newJpegProcEntry = new Directory_TIFF();
                            newJpegProcEntry.Values.Tag = 512;
                            newJpegProcEntry.Values.Type = 3;
                            newJpegProcEntry.Values.Count = 1;
                            newJpegProcEntry.Values.Offset = 1;
                            jpeg_if.Next = newJpegProcEntry;
                            newJpegProcEntry.Next = place;
                            page.DirEntryCount = (ushort)(page.DirEntryCount + 1);
                        }
                        // Without a 514 entry, a LONG entry taking the value of the
                        // StripByteCounts (279) entry is linked right after the 513 entry. The
                        // outer loop visits it next and, having no Data, it stays inline.
                        if (jpegIFByteCountEntry == null)
                        {
                            Directory_TIFF place = entry.Next;
                            Directory_TIFF newJpegIFByteCountEntry = new Directory_TIFF();
                            newJpegIFByteCountEntry.Values.Tag = 514;
                            newJpegIFByteCountEntry.Values.Type = 4;
                            newJpegIFByteCountEntry.Values.Count = 1;
                            newJpegIFByteCountEntry.Values.Offset = strip_byte.Values.Offset;
                            entry.Next = newJpegIFByteCountEntry;
                            newJpegIFByteCountEntry.Next = place;
                            page.DirEntryCount = (ushort)(page.DirEntryCount + 1);
                        }
                    }
                    // Only entries carrying out-of-line data (Data or a Strip list), plus
                    // byte-count entries, get space reserved here. Every other entry keeps its
                    // 4-byte field as read. The output pass tests the same condition so that both
                    // passes agree.
                    if (! (entry.Data == null && entry.Strip == null) || (entry.Values.Tag == 279 || entry.Values.Tag == 325))
                    {
                        if (entry.Values.Count > 1)
                        {
                            // Strip data goes first, back to back, followed by the array of their
                            // new offsets. Starting at P with strips of 100 and 50 bytes, the
                            // strips land at P and P+100, the array at P+150, and the next block
                            // at P+158.
                            if (entry.Values.Tag == 273 | entry.Values.Tag == 324)
                            {
                                strip = entry.Strip;
                                while (strip != null)
                                {
                                    strip.DataDestinationOffset = poffset;
                                    poffset = poffset + strip.DataLength;
                                    strip = strip.Next;
                                }
                                entry.Values.Offset = poffset;
                                entry.DataDestinationOffset = poffset;
                                poffset += entry.Values.Count * uint_Struct_Size;
                            }
                            else if (entry.Values.Tag == 279 | entry.Values.Tag == 325)
                            {
                                entryBinaryHolder = entry;

                                entry.Values.Offset = poffset;
                                entry.DataDestinationOffset = poffset;
                                if (entry.Values.Type == 4)
                                {
                                    poffset += entry.Values.Count * uint_Struct_Size;
                                }
                                else if (entry.Values.Type == 3)
                                {
                                    poffset += entry.Values.Count * ushort_Struct_Size;
                                }
                            }
                            else
                            {
                                entry.DataDestinationOffset = poffset;
                                entry.Values.Offset = poffset;
                                poffset += entry.DataLength;
                            }
                        }
                        else
                        {
                            // A single byte count stays inline with the value it was read with,
                            // which matches the single strip's length.
                            if (entry.Values.Tag == 279 | entry.Values.Tag == 325) { }
                            else
                            {
                                // A single-valued entry with Data is placed here, as with a
                                // one-strip image's pixel bytes or a rational's 8 bytes. Its field
                                // is then pointed at that position.
                                entry.DataDestinationOffset = poffset;
                                entry.Values.Offset = poffset;
                                poffset += entry.DataLength;
                            }
                        }
                    }
                    entry = entry.Next;
                }

                // The first page's directory position goes into the header. Each later page's
                // position goes into the previous page's NextPageOffset, chaining the directories
                // in list order.
                if (doc.Header.Values.DirectoryOffset == 0) doc.Header.Values.DirectoryOffset = poffset;
                if (pagePrevious != null) pagePrevious.NextPageOffset = poffset;
                page.DestinationOffset = poffset;

                // A directory occupies the 2-byte count, DirEntryCount entries and the 4-byte next
                // pointer. The next page's data starts right after it.
                poffset += ushort_Struct_Size;

                poffset = poffset + (page.DirEntryCount * dirEntry_Struct_Size);
                poffset = poffset + uint_Struct_Size;
                pagePrevious = page;
                page = page.Next;
                if (singlePage != null) page = null;
            }

            // The header is written first, now holding the directory offset worked out above.
            output.Write(doc.Header.GetBytes(), 0, (int)header_Struct_Size);

            page = doc.FirstPage;
            if (singlePage != null) page = singlePage;
            while (page != null)
            {
                entry = page.FirstDirEntry;
                while (entry != null)
                {
                    // Same test and branch order as the layout pass, so each write lands at the
                    // offset computed there.
                    if (!(entry.Data == null && entry.Strip == null) || (entry.Values.Tag == 279 || entry.Values.Tag == 325))
                    {
                        if (entry.Values.Count > 1)
                        {
                            if (entry.Values.Tag == 273 | entry.Values.Tag == 324)
                            {
                                entryStrip = entry;
                                strip = entry.Strip;
                                while (strip != null)
                                {
                                    // Strip bytes are followed by their new offsets. The offsets
                                    // are written with BitConverter, so they take the byte order
                                    // of the running machine.
                                    output.Write(strip.Data, 0, (int)strip.DataLength);
                                    strip = strip.Next;
                                }
                                strip = entry.Strip;
                                while (strip != null)
                                {
                                    output.Write(BitConverter.GetBytes(strip.DataDestinationOffset), 0, (int)uint_Struct_Size);
                                    strip = strip.Next;
                                }
                            }
                            // This is a separate if and not an else-if. Entries that are not byte
                            // counts continue to the else below.
                            if (entry.Values.Tag == 279 | entry.Values.Tag == 325)
                            {
                                strip = entryStrip.Strip;
                                while (strip != null)
                                {
                                    // Each strip's length is written as 4 bytes for LONG or as the
                                    // first 2 bytes of its 4-byte form for SHORT, matching the
                                    // space reserved in the layout pass.
                                    if (entry.Values.Type == 4)
                                    {
                                        output.Write(BitConverter.GetBytes(strip.DataLength), 0, (int)uint_Struct_Size);
                                        strip = strip.Next;
                                    }
                                    else if (entry.Values.Type == 3)
                                    {
                                        output.Write(BitConverter.GetBytes(strip.DataLength), 0, (int)ushort_Struct_Size);
                                        strip = strip.Next;
                                    }
                                }
                            }
                            else
                            {
                                // An entry with DataLength 0 writes nothing, which keeps the
                                // stream aligned with the layout that reserved 0 bytes for it.
                                if (entry.DataLength != 0)
                                    output.Write(entry.Data, 0, (int)entry.DataLength);
                            }
                        }
                        else
                        {
                            // This covers single-valued entries with out-of-line data, such as the
                            // one-strip pixel bytes or a rational.
                            if (entry.DataLength != 0)
                                output.Write(entry.Data, 0, (int)entry.DataLength);
                        }
                    }
                    entry = entry.Next;
                }

                // The directory follows its page's data. Each entry's GetBytes now carries the
                // offsets set in the layout pass.
                output.Write(BitConverter.GetBytes(page.DirEntryCount), 0, (int)ushort_Struct_Size);

                entry = page.FirstDirEntry;
                while (entry != null)
                {
                    output.Write(entry.GetBytes(), 0, (int)dirEntry_Struct_Size);
                    entry = entry.Next;
                }

                // 0 for the last page, or when only a single page is written.
                output.Write(BitConverter.GetBytes(page.NextPageOffset), 0, (int)uint_Struct_Size);

                page = page.Next;
                if (singlePage != null) page = null;
            }
        }
        
        /// <summary>
        /// Each page is cut loose by clearing its Next before being wrapped in its own Document.
        /// The input document is left with only its first page linked, and the page objects are
        /// shared with the results, not copied.
        /// </summary>
        public static List<Document> Split(Document document)
        {
            Page page = document.FirstPage;
            Page nextPage = null;
            List<Document> splitDocs = new List<Document>();
            while (page != null)
            {
                nextPage = page.Next;
                page.Next = null;
                splitDocs.Add(new Document(page));
                page = nextPage;
            }
            return splitDocs;
        }

        public static int Split(Document document, string destinationPath)
        {
            return Split(document, destinationPath, "");
        }

        /// <summary>
        /// An empty prefix adds nothing, and a non-empty one gets a trailing underscore. Pages are
        /// numbered from 1 with eight digits, so prefix "scan" and folder "out" give
        /// out\scan_00000001.tif, out\scan_00000002.tif and so on.
        /// </summary>
        public static int Split(Document document, string destinationPath, string prefix)
        {
            int split_count = 0;
            if (!string.IsNullOrEmpty(prefix) && !prefix.EndsWith("_"))
            {
                prefix += "_";
            }
            if (!string.IsNullOrEmpty(destinationPath) && !destinationPath.EndsWith("\\"))
            {
                destinationPath += "\\";
            }
            // Write opens each file with CreateNew, so an existing file with the same name stops
            // the split partway through.
            foreach (Document split in Split(document))
            {
                split_count++;
                Write(split, string.Format("{0}{1}{2}.tif", destinationPath, prefix, split_count.ToString("00000000")));
            }
            return split_count;
        }

        /// <summary>
        /// Links the first page of documentToAdd after the last page of documentOriginal. The pages
        /// are shared, not copied. The original must have at least one page, because page_previous
        /// stays null otherwise.
        /// </summary>
        public static void Append(Document documentOriginal, Document documentToAdd)
        {
            Page page = documentOriginal.FirstPage;
            Page page_previous = null;
            while (page != null)
            {
                page_previous = page;
                page = page.Next;
            }
            page_previous.Next = documentToAdd.FirstPage;
        }

        /// <summary>
        /// The count requires a full parse of the file, strip data included.
        /// </summary>
        public static int CountPages(string tiffPath)
        {
            if (!File.Exists(tiffPath))
            {
                throw new FileNotFoundException(string.Format("{0} does not exist", tiffPath));
            }

            try
            {
                return CountPages(Read(tiffPath));
            }
            catch (Exception e)
            {
                throw new Exception(string.Format(e.Message, tiffPath), e);
            }
        }

        /// <summary>
        /// Counts by walking the Next links, and returns 0 when FirstPage is null.
        /// </summary>
        public static int CountPages(Document document)
        {
            Page page = document.FirstPage;
            int count = 0;
            while (page != null)
            {
                count++;
                page = page.Next;
            }
            return count;
        }

        /// <summary>
        /// Only the first page's compression is reported.
        /// </summary>
        public static CompressionType GetCompression(string tiffPath)
        {
            if (!File.Exists(tiffPath))
            {
                throw new FileNotFoundException(string.Format("{0} does not exist", tiffPath));
            }

            try
            {
                Document doc = Read(tiffPath);
                if (doc.FirstPage == null)
                {
                    throw new FileNotFoundException(string.Format("{0} first page was NULL", tiffPath));
                }
                return GetCompression(doc.FirstPage);
            }
            catch (Exception e)
            {
                throw new Exception(string.Format(e.Message, tiffPath), e);
            }
        }

        /// <summary>
        /// With no path available, the {0} placeholder in error messages is filled with a fixed
        /// marker text.
        /// </summary>
        public static CompressionType GetCompression(byte[] tiffBytes)
        {
            try
            {
                Document doc = Read(tiffBytes);
                if (doc.FirstPage == null)
                {
                    throw new FileNotFoundException("First page was NULL");
                }
                return GetCompression(doc.FirstPage);
            }
            catch (Exception e)
            {
                throw new Exception(string.Format(e.Message, "<<BinaryData>>"), e);
            }
        }

        /// <summary>
        /// Tag 259 is Compression. Its inline value is cast straight to CompressionType. The last
        /// matching entry wins, and the result is COMPRESSION_NONE when the tag is absent.
        /// </summary>
        public static CompressionType GetCompression(Page page)
        {
            Directory_TIFF dirEntry = null;
            CompressionType compressionType = CompressionType.COMPRESSION_NONE;
            dirEntry = page.FirstDirEntry;
            while (dirEntry != null)
            {
                if (dirEntry.Values.Tag == 259)
                {
                    compressionType = (CompressionType)dirEntry.Values.Offset;
                }

                dirEntry = dirEntry.Next;
            }
            return compressionType;
        }
        /// <summary>
        /// Pages that carry the full set of old-style JPEG tags are decoded from the file by
        /// System.Drawing and re-encoded. All other pages go through the page-level extraction.
        /// </summary>
        public static byte[] GetBytesJPEG(string tiffPath)
        {
            if (!File.Exists(tiffPath))
            {
                throw new FileNotFoundException(string.Format("{0} does not exist", tiffPath));
            }

            try
            {
                Document doc = Read(tiffPath);
                if (doc.FirstPage == null)
                {
                    throw new FileNotFoundException(string.Format("{0} first page was NULL", tiffPath));
                }
                if (TIFF.DetectJPEG6_IF_Strips_QTables_DCTables_ACTables(doc))
                {
                    using (System.Drawing.Image srcImage = System.Drawing.Image.FromFile(tiffPath))
                    {
                        return GetBytesJPEGTypeDOTNET(srcImage);
                    }
                }
                else return GetBytesJPEG(doc.FirstPage);
            }
            catch (Exception e)
            {
                throw new Exception(string.Format(e.Message, tiffPath), e);
            }
        }
        /// <summary>
        /// Same choice as the path version, but the decoder reads from the caller's stream.
        /// </summary>
        public static byte[] GetBytesJPEG(MemoryStream memoryStream)
        {
            // ToArray copies the stream's content; the parse reads only what the offsets point to.
            byte[] binData = memoryStream.ToArray();
            Document doc = Read(binData);
            if (doc.FirstPage != null)
            {
                if (TIFF.DetectJPEG6_IF_Strips_QTables_DCTables_ACTables(doc))
                {
                    // The decoder reads from the stream's current position, so it is rewound
                    // first.
                    memoryStream.Seek(0, SeekOrigin.Begin);
                    System.Drawing.Image srcImage = System.Drawing.Image.FromStream(memoryStream);
                    return GetBytesJPEGTypeDOTNET(srcImage);
                }
                else return GetBytesJPEG(doc.FirstPage);
            }
            else
            {
                throw new Exception("TIFF does not have a first page");
            }
        }
        /// <summary>
        /// The bytes are parsed once for the tag check, then wrapped in a MemoryStream only when
        /// System.Drawing has to decode them. The stream stays open until the re-encode has
        /// finished.
        /// </summary>
        public static byte[] GetBytesJPEG(byte[] tiffBytes)
        {
            
            Document doc = Read(tiffBytes);
            if (doc.FirstPage != null)
            {
                if(TIFF.DetectJPEG6_IF_Strips_QTables_DCTables_ACTables(doc))
                {
                    using (MemoryStream memoryStream = new MemoryStream(tiffBytes))
                    {
                        System.Drawing.Image srcImage = System.Drawing.Image.FromStream(memoryStream);
                        return GetBytesJPEGTypeDOTNET(srcImage);
                    }
                }
                else return GetBytesJPEG(doc.FirstPage);
            }
            else
            {
                throw new Exception("TIFF does not have a first page");
            }
        }

        /// <summary>
        /// New-style JPEG (COMPRESSION_NEW_JPEG) is spliced directly when possible and otherwise
        /// round-tripped through System.Drawing. Old-style JPEG goes to GetBytesJPEGType6. Any
        /// other compression throws, with {0} left for callers to fill.
        /// </summary>
        public static byte[] GetBytesJPEG(Page page)
        {
            CompressionType compressionType = TIFF.GetCompression(page);
            if (compressionType == CompressionType.COMPRESSION_NEW_JPEG)
            {
                Directory_TIFF dirEntry = page.FirstDirEntry;
                Directory_TIFF STRIP_OFFSETS = null;
                Directory_TIFF JPEG_TABLES = null;
                Directory_TIFF ROWS_PER_STRIP = null;
                Directory_TIFF IMAGE_LENGTH = null;
                Directory_TIFF STRIP_BYTE_COUNTS = null;
                Directory_TIFF JPEG_INTERCHANGE_FORMAT_OFFSET = null;
                Directory_TIFF JPEG_INTERCHANGE_FORMAT_BYTE_COUNT = null;

                while (dirEntry != null)
                {
                    if (dirEntry.Values.Tag == 273)
                    {
                        STRIP_OFFSETS = dirEntry;
                    }
                    if (dirEntry.Values.Tag == 347)
                    {
                        JPEG_TABLES = dirEntry;
                    }
                    if (dirEntry.Values.Tag == 257)
                    {
                        IMAGE_LENGTH = dirEntry;
                    }
                    if (dirEntry.Values.Tag == 278)
                    {
                        ROWS_PER_STRIP = dirEntry;
                    }
                    if (dirEntry.Values.Tag == 279)
                    {
                        STRIP_BYTE_COUNTS = dirEntry;
                    }
                    if (dirEntry.Values.Tag == 513)
                    {
                        JPEG_INTERCHANGE_FORMAT_OFFSET = dirEntry;
                    }
                    if (dirEntry.Values.Tag == 514)
                    {
                        JPEG_INTERCHANGE_FORMAT_BYTE_COUNT = dirEntry;
                    }
                    dirEntry = dirEntry.Next;
                }

                // Splicing needs the JPEGTables (347) entry, plus a single strip whose bytes Read
                // placed in the offsets entry's Data. Multi-strip pages keep their bytes in Strip
                // objects instead, so they are decoded and re-encoded.
                if (STRIP_OFFSETS != null && JPEG_TABLES != null)
                {
                    if (STRIP_OFFSETS.Data != null && STRIP_OFFSETS.Values.Count == 1)
                    {
                        return TIFF.GetBytesJPEGType7DQT(STRIP_OFFSETS, JPEG_TABLES);
                    }
                    else
                    {
                        return GetBytesJPEGTypeDOTNET(page);
                    }
                }
                else
                {
                    return GetBytesJPEGTypeDOTNET(page);
                }
            }
            else if (compressionType == CompressionType.COMPRESSION_OLD_JPEG)
            {
                return TIFF.GetBytesJPEGType6(page);
            }
            else
            {
                throw new Exception("{0} is not a JPEG enconded TIFF");
            }
        }

        /// <summary>
        /// Decodes the file with System.Drawing and re-encodes its first frame. No TIFF parsing of
        /// its own is done.
        /// </summary>
        public static byte[] GetBytesJPEGType7Basic(string tiffPath)
        {
            using (System.Drawing.Image srcImage = System.Drawing.Image.FromFile(tiffPath))
            {
                return TIFF.GetBytesJPEGTypeDOTNET(srcImage);
            }
        }

        /// <summary>
        /// Wraps the page in a new Document, writes it as a TIFF into memory, and lets
        /// System.Drawing decode that. Write follows page.Next and rewrites the page's offsets, so
        /// any later linked pages are written too, though only frame 0 is converted.
        /// </summary>
        public static byte[] GetBytesJPEGTypeDOTNET(Page page)
        {
            MemoryStream fs = new MemoryStream();
            Document doc = new Document(page);

            TIFF.Write(doc, fs);
            fs.Seek(0, SeekOrigin.Begin);
            System.Drawing.Image tmpImg = System.Drawing.Image.FromStream(fs);
            byte[] jpegBytes = GetBytesJPEGTypeDOTNET(tmpImg);
            tmpImg.Dispose();
            fs.Close();
            fs.Dispose();

            return jpegBytes;
        }

        /// <summary>
        /// Returns the single strip's bytes as they are, on the assumption that they already form a
        /// complete JPEG stream. The last 273 entry wins, and it throws when that entry holds no
        /// Data.
        /// </summary>
        public static byte[] GetBytesJPEGContiguous(Page page)
        {
            Directory_TIFF dirEntry = page.FirstDirEntry;
            Directory_TIFF STRIP_OFFSETS = null;
            Directory_TIFF STRIP_BYTE_COUNTS = null;
            while (dirEntry != null)
            {
                if (dirEntry.Values.Tag == 273)
                {
                    STRIP_OFFSETS = dirEntry;
                }
                if (dirEntry.Values.Tag == 279)
                {
                    STRIP_BYTE_COUNTS = dirEntry;
                }
                dirEntry = dirEntry.Next;
            }
            byte[] _data = STRIP_OFFSETS.Data;

            if (_data == null || _data.Length == 0)
            {
                throw new Exception("JPEG Data not found.");
            }

            return _data;
        }
        /// <summary>
        /// Selects frame 0 of the image's first frame dimension, copies it into a Bitmap and saves
        /// that as JPEG with the default encoder settings.
        /// </summary>
        public static byte[] GetBytesJPEGTypeDOTNET(System.Drawing.Image img)
        {
            System.Drawing.Imaging.FrameDimension frameDimension = new
                System.Drawing.Imaging.FrameDimension(img.FrameDimensionsList[0]);

            int frameNum = img.GetFrameCount(frameDimension);

            img.SelectActiveFrame(frameDimension, 0);
            System.Drawing.Bitmap bmpImg = new System.Drawing.Bitmap(img);
            MemoryStream ms = new MemoryStream();
            bmpImg.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg);

            byte[] data = ms.ToArray();

            ms.Close();
            ms.Dispose();

            return data;
        }

        /// <summary>
        /// Looks only at the first page. It returns true only when all six tags are present:
        /// JPEGProc, JPEGInterchangeFormat, the Q, DC and AC table tags (519 to 521) and
        /// StripOffsets.
        /// </summary>
        public static bool DetectJPEG6_IF_Strips_QTables_DCTables_ACTables(Document document)
        {
            Directory_TIFF dirEntry = document.FirstPage.FirstDirEntry;
            Directory_TIFF JPEG_PROC = null;
            Directory_TIFF JPEG_INTERCHANGE_FORMAT_OFFSET = null;
            Directory_TIFF JPEG_Q_TABLES = null;
            Directory_TIFF JPEG_DC_TABLES = null;
            Directory_TIFF JPEG_AC_TABLES = null;
            Directory_TIFF STRIP_OFFSETS = null;

            while (dirEntry != null)
            {
                if (dirEntry.Values.Tag == 512) JPEG_PROC = dirEntry;
                if (dirEntry.Values.Tag == 513) JPEG_INTERCHANGE_FORMAT_OFFSET = dirEntry;
                if (dirEntry.Values.Tag == 519) JPEG_Q_TABLES = dirEntry;
                if (dirEntry.Values.Tag == 520) JPEG_DC_TABLES = dirEntry;
                if (dirEntry.Values.Tag == 521) JPEG_AC_TABLES = dirEntry;
                if (dirEntry.Values.Tag == 273) STRIP_OFFSETS = dirEntry;

                dirEntry = dirEntry.Next;
            }
            if (JPEG_PROC != null &
                JPEG_INTERCHANGE_FORMAT_OFFSET != null &
                JPEG_Q_TABLES != null &
                JPEG_DC_TABLES != null &
                JPEG_AC_TABLES != null &
                STRIP_OFFSETS != null)
            {
                return true;
            }
            else return false;
         }

        /// <summary>
        /// Decoding through System.Drawing is tried first. If it throws, the strip bytes are
        /// returned as-is, but only when StripOffsets and StripByteCounts match
        /// JPEGInterchangeFormat and its length, meaning the strip is the stored JPEG stream. It
        /// returns null when there is no StripOffsets entry, or when the fallback conditions are
        /// not met.
        /// </summary>
        public static byte[] GetBytesJPEGType6(Page page)
        {
            Directory_TIFF dirEntry = null;
            byte[] JPEG = null;

            dirEntry = page.FirstDirEntry;
            Directory_TIFF STRIP_OFFSETS = null;
            Directory_TIFF IMAGE_LENGTH = null;
            Directory_TIFF ROWS_PER_STRIP = null;
            Directory_TIFF STRIP_BYTE_COUNTS = null;
            Directory_TIFF JPEG_INTERCHANGE_FORMAT_OFFSET = null;
            Directory_TIFF JPEG_INTERCHANGE_FORMAT_BYTE_COUNT = null;
            while (dirEntry != null)
            {
                if (dirEntry.Values.Tag == 273)
                {
                    STRIP_OFFSETS = dirEntry;
                }
                if (dirEntry.Values.Tag == 257)
                {
                    IMAGE_LENGTH = dirEntry;
                }
                if (dirEntry.Values.Tag == 278)
                {
                    ROWS_PER_STRIP = dirEntry;
                }
                if (dirEntry.Values.Tag == 279)
                {
                    STRIP_BYTE_COUNTS = dirEntry;
                }
                if (dirEntry.Values.Tag == 513)
                {
                    JPEG_INTERCHANGE_FORMAT_OFFSET = dirEntry;
                }
                if (dirEntry.Values.Tag == 514)
                {
                    JPEG_INTERCHANGE_FORMAT_BYTE_COUNT = dirEntry;
                }
                dirEntry = dirEntry.Next;
            }


            if (STRIP_OFFSETS != null)
            {
                try
                {
                    JPEG = TIFF.GetBytesJPEGTypeDOTNET(page);
                }
                // a damaged JPEG-in-TIFF may still hold one contiguous JPEG stream
                catch (Exception)
                {
                    if (JPEG_INTERCHANGE_FORMAT_OFFSET != null && STRIP_BYTE_COUNTS != null && JPEG_INTERCHANGE_FORMAT_BYTE_COUNT != null)
                    {
                        if (STRIP_OFFSETS.Values.Offset == JPEG_INTERCHANGE_FORMAT_OFFSET.Values.Offset && STRIP_BYTE_COUNTS.Values.Offset == JPEG_INTERCHANGE_FORMAT_BYTE_COUNT.Values.Offset)
                        {
                            JPEG = TIFF.GetBytesJPEGContiguous(page);
                        }

                    }
                }
            }

            return JPEG;
        }

        /// <summary>
        /// JPEGTables holds an abbreviated JPEG stream framed by a 2-byte start marker and a 2-byte
        /// end marker. The result keeps the strip's own 2-byte start marker, inserts the tables
        /// without their two markers, then appends the rest of the strip. With a 1000-byte strip
        /// and 300-byte tables, that is 2 + 296 + 998 = 1296 bytes, which matches the length
        /// allocated here.
        /// </summary>
        public static byte[] GetBytesJPEGType7DQT(Directory_TIFF STRIP_OFFSETS, Directory_TIFF JPEG_TABLES)
        {
            byte[] JPEG = new byte[STRIP_OFFSETS.DataLength + JPEG_TABLES.DataLength - 4];
            long position = 0;
            Array.Copy(STRIP_OFFSETS.Data, 0, JPEG, 0, 2);
            position += 2;
            Array.Copy(JPEG_TABLES.Data, 2, JPEG, position, JPEG_TABLES.DataLength - 4);
            position += JPEG_TABLES.DataLength - 4;
            Array.Copy(STRIP_OFFSETS.Data, 2, JPEG, position, STRIP_OFFSETS.DataLength - 2);
            return JPEG;
        }

        #region Utility

        /// <summary>
        /// Refuses to replace an existing output file.
        /// </summary>
        public static void WrapJPEG(string JPEGImage, string OutTifJPEGImage)
        {
            WrapJPEG(JPEGImage, OutTifJPEGImage, false);
        }

        /// <summary>
        /// The new document uses the little-endian marker and version 42. The output file is
        /// deleted beforehand only when Overwrite is true, because Write opens the file with
        /// CreateNew.
        /// </summary>
        public static void WrapJPEG(string JPEGImage, string OutTifJPEGImage, bool Overwrite)
        {
            if (File.Exists(OutTifJPEGImage) & !Overwrite)
            {
                throw new Exception("Output TIF already exists and overwrite is false.");
            }

            Document doc = new Document();
            doc.Header = new Header();
            doc.Header.Values.MagicNumber = 0x4949;
            doc.Header.Values.Version = 42;
            doc.Header.Values.DirectoryOffset = 0;
            doc.FirstPage = WrapJPEG(JPEGImage);
            if (File.Exists(OutTifJPEGImage) & Overwrite)
            {
                File.Delete(OutTifJPEGImage);
            }

            TIFF.Write(doc, OutTifJPEGImage);

        }

        /// <summary>
        /// Reads the size and resolution with System.Drawing, then builds a one-strip page whose
        /// strip data is the unmodified JPEG file. Entries are chained in ascending tag order, as
        /// TIFF directories require. Resolutions are rounded to whole numbers by Convert.ToInt32.
        /// </summary>
        public static Page WrapJPEG(string JPEGImage)
        {

            System.Drawing.Image SetupImage = System.Drawing.Image.FromFile(JPEGImage);
            Int32 jPGWidth = SetupImage.Width;
            Int32 jPGHeight = SetupImage.Height;
            Int32 jPGHRes = Convert.ToInt32(SetupImage.HorizontalResolution);
            Int32 jPGVRes = Convert.ToInt32(SetupImage.VerticalResolution);
            SetupImage.Dispose();

            byte[] jpgBytes = File.ReadAllBytes(JPEGImage);

            Page page = new Page();
            Directory_TIFF dir = new Directory_TIFF();
            page.FirstDirEntry = dir;
            // NewSubfileType 0 marks an ordinary full-resolution image. The following two LONGs
            // carry the width and height.
            dir.Values.Tag = 0x00FF;
            dir.Values.Type = 4;
            dir.Values.Count = 1;
            dir.Values.Offset = 0;
            Directory_TIFF dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x0100;
            dir.Values.Type = 4;
            dir.Values.Count = 1;
            dir.Values.Offset = (UInt32)jPGWidth;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x0101;
            dir.Values.Type = 4;
            dir.Values.Count = 1;
            dir.Values.Offset = (UInt32)jPGHeight;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            // BitsPerSample holds three SHORTs of 8. At 6 bytes they do not fit inline, so they go
            // in Data for Write to place out of line.
            dir.Values.Tag = 0x0102;
            dir.Values.Type = 3;
            dir.Values.Count = 3;
            dir.Values.Offset = 0;
            dir.DataLength = 6;
            dir.Data = new byte[6] { 0x08, 0x00, 0x08, 0x00, 0x08, 0x00 };
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            // Compression 7 is the TIFF code for new-style JPEG, and PhotometricInterpretation 6
            // below is YCbCr.
            dir.Values.Tag = 0x0103;
            dir.Values.Type = 3;
            dir.Values.Count = 1;
            dir.Values.Offset = 7;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x0106;
            dir.Values.Type = 3;
            dir.Values.Count = 1;
            dir.Values.Offset = 6;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            // StripOffsets keeps a single value with the whole JPEG file as Data. Write places
            // those bytes and points the field at them through its single-valued branch.
            dir.Values.Tag = 0x0111;
            dir.Values.Type = 4;
            dir.Values.Count = 1;
            dir.Values.Offset = 0;
            dir.Data = jpgBytes;
            dir.DataLength = (UInt32)jpgBytes.Length;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x0115;
            dir.Values.Type = 3;
            dir.Values.Count = 1;
            dir.Values.Offset = 3;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            // RowsPerStrip equal to the image height means the single strip covers every row.
            // StripByteCounts next stays inline with the file length.
            dir.Values.Tag = 0x0116;
            dir.Values.Type = 4;
            dir.Values.Count = 1;
            dir.Values.Offset = (UInt32)jPGHeight;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x0117;
            dir.Values.Type = 4;
            dir.Values.Count = 1;
            dir.Values.Offset = (UInt32)(jpgBytes.Length);
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            // X and Y resolution are rationals of the rounded DPI over 1, stored as 8 bytes of
            // Data, so 300 DPI becomes 300/1.
            dir.Values.Tag = 0x011A;
            dir.Values.Type = 5;
            dir.Values.Count = 1;
            dir.Values.Offset = 0;
            dir.Data = new byte[8];
            Byte[] tmpVal = BitConverter.GetBytes(jPGHRes);
            System.Array.Copy(tmpVal, 0, dir.Data, 0, 4);
            tmpVal = BitConverter.GetBytes(1);
            System.Array.Copy(tmpVal, 0, dir.Data, 4, 4);
            dir.DataLength = 8;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x011B;
            dir.Values.Type = 5;
            dir.Values.Count = 1;
            dir.Values.Offset = 0;
            dir.Data = new byte[8];
            Byte[] tmpValV = BitConverter.GetBytes(jPGVRes);
            System.Array.Copy(tmpValV, 0, dir.Data, 0, 4);
            tmpValV = BitConverter.GetBytes(1);
            System.Array.Copy(tmpValV, 0, dir.Data, 4, 4);
            dir.DataLength = 8;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            // PlanarConfiguration 1 means interleaved samples, and ResolutionUnit 2 below means
            // inches.
            dir.Values.Tag = 0x011C;
            dir.Values.Type = 3;
            dir.Values.Count = 1;
            dir.Values.Offset = 1;
            dirNext = new Directory_TIFF();
            dir.Next = dirNext;
            dir = dirNext;
            dir.Values.Tag = 0x0128;
            dir.Values.Type = 3;
            dir.Values.Count = 1;
            dir.Values.Offset = 2;
            dir = page.FirstDirEntry;
            // The entry count is found by walking the chain, so it stays correct if entries are
            // added or removed above. Write relies on it for the directory size.
            UInt16 dircount = 0;
            while (dir != null)
            {
                dircount++;
                dir = dir.Next;
            }
            page.DirEntryCount = dircount;

            return page;

        }

        #endregion

    }

}

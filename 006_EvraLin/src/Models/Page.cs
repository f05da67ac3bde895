/*
 * One image page: a count and linked list of directory entries, chained to the next page.
 */
namespace EvraLin.Models
{
    public class Page
    {
        public ushort DirEntryCount;
        public Directory_TIFF FirstDirEntry;
        public uint DestinationOffset;
        public uint NextPageOffset;
        public Page Next;

        public Page()
        {
        }
    }
}

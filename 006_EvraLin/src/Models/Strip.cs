/*
 * A linked-list node that holds a block of strip bytes, its length and a destination offset.
 */
namespace EvraLin.Models
{
    public class Strip
    {
        public byte[] Data;
        public uint DataLength;
        public uint DataDestinationOffset;
        public Strip Next;

        public Strip()
        {
        }
    }
}

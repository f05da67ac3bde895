/*
 * Converts between strings and bytes with ASCII in both directions, so HTMLHelper decodes and
 * re-encodes HTML with the same encoding.
 */
using System.Text;

namespace RenvoTec.Helpers
{
    public static class ByteArrayHelper
    {
        public static byte[] ConvertStringToByteArray(string str)
        {
            return Encoding.ASCII.GetBytes(str);
        }

        public static string ConvertByteArrayToString(byte[] binaryData)
        {
            return Encoding.ASCII.GetString(binaryData);
        }
    }
}

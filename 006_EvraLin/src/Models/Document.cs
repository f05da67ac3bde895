/*
 * Ties a file header to the first page of a linked list of pages.
 */
namespace EvraLin.Models
{
    public class Document
    {
        public Header Header;
        public Page FirstPage;

        public Document()
        {
        }

        public Document(Page page)
        {
            this.Header = new Header();
            // 18761 is 0x4949, TIFF's little-endian byte-order mark, and 42 is TIFF's fixed
            // version number.
            this.Header.Values.MagicNumber = 18761;
            this.Header.Values.Version = 42;
            this.FirstPage = page;
        }
    }
}

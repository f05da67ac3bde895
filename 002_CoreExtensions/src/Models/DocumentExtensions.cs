/*
 * Classifies a Document by its file extension, which is upper-cased, trimmed and compared against
 * fixed lists that have no leading dot. A web eform also needs a nonzero EformID, and a blank or
 * null extension counts as neither kind.
 */
using System.Collections.Generic;
using Core.Models;

namespace Core.Extensions.Models
{
    public static class DocumentExtensions
    {
        public static bool IsWebEform(this Document document)
        {
            List<string> webFormats = new List<string>() {"HTM", "HTML", "MHT", "XML"};

            if (!string.IsNullOrWhiteSpace(document.Extension))
            {
                // For example, " html " with EformID 5 matches, while "HTML" with EformID 0 does
                // not.
                if (webFormats.Contains(document.Extension.ToUpper().Trim()) && document.EformID != 0)
                    return true;
            }

            return false;
        }

        public static bool IsImage(this Document document)
        {
            List<string> imageFormats = new List<string>()
            {
                "BMP",
                "GIF",
                "TIF",
                "TIFF",
                "JPG",
                "JPEG",
                "PNG"
            };

            if (!string.IsNullOrWhiteSpace(document.Extension))
            {
                // Both TIF and TIFF, and both JPG and JPEG, are listed, so either spelling counts.
                if (imageFormats.Contains(document.Extension.ToUpper().Trim()))
                    return true;
            }

            return false;
        }
    }
}

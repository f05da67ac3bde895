/*
 * Rewrites the value attribute of named input tags in HTML held as bytes. GetHTMLAttribute decodes
 * the bytes, finds each field's input tags through GetTags, rewrites their value, substitutes the
 * result back into the text and encodes it again. GetTags and GetAttribute both rest on
 * GetRegexMatches, which collects the groups of every case-insensitive match in order.
 */
using System.Collections.Generic;

using System.Text.RegularExpressions;

using RenvoTec.Models;

namespace RenvoTec.Helpers
{
    public static class HTMLHelper
    {
        public static byte[] GetHTMLAttribute(byte[] binaryData, List<ReplaceField> replaceFieldList)
        {
            string htmlCode = ByteArrayHelper.ConvertByteArrayToString(binaryData);

            foreach (var field in replaceFieldList)
            {
                string newInputElement = string.Empty;

                // FieldName goes into the pattern unescaped, so regex characters in it change the
                // match; "[^>]*" keeps each match within a single input tag.
                foreach (var input in GetTags(htmlCode, "<input[^>]*name=\"" + field.FieldName + "\".*?>"))
                {
                    string oldValue = GetAttribute(input, "value");

                    // Only a value attribute preceded by a space is rewritten; for example,
                    // value="old" becomes value="new" followed by NewValue's text, and a tag
                    // without one is kept as it is.
                    newInputElement = Regex.Replace(input, @" value=""(.*?)""", @" value=""" + field.NewValue + @"""");
                }

                htmlCode = Regex.Replace(htmlCode, "<input[^>]*name=\"" + field.FieldName + "\".*?>", newInputElement);
            }

            binaryData = ByteArrayHelper.ConvertStringToByteArray(htmlCode);

            return binaryData;
        }


        public static List<string> GetTags(string input, string regexPattern)
        {
            List<string> result = new List<string>();
            foreach (var groups in GetRegexMatches(input, regexPattern))
            {
                // Keeps only matches with no capture group, where Count is 1 for the whole match,
                // so a pattern containing a capturing group yields an empty list.
                if (groups.Count == 1)
                {
                    result.Add(groups[0].Value);
                }
            }

            return result;
        }


        public static string GetAttribute(string input, string attribute)
        {
            // The leading space in the pattern means the attribute must follow a space. For
            // "value" on <input name="a" value="x">, this returns x from the first match, or null
            // if none.
            foreach (var groups in GetRegexMatches(input, string.Format(@" {0}=""(.*?)""", attribute)))
            {
                return groups[1].Value;
            }

            return null;
        }

        public static List<GroupCollection> GetRegexMatches(string input, string pattern)
        {
            List<GroupCollection> result = new List<GroupCollection>();
            Regex op = new Regex(pattern, RegexOptions.IgnoreCase);
            Match m = op.Match(input);
            while (m.Success)
            {
                result.Add(m.Groups);
                m = m.NextMatch();
            }
            return result;
        }
    }
}

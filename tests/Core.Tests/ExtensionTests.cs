/*
 * Checks that StringFunctions serializes a string with non-ASCII letters to text and deserializes
 * it back unchanged as a string.
 */
using Core.Extensions;
using Xunit;

namespace Core.Tests
{
    // Serialized text of Core.Extensions.
    public class ExtensionTests
    {
        [Fact]
        public void SerializedTextKeepsNonAsciiCharacters()
        {
            string text = StringFunctions.SerializeToString("Gr\u00fc\u00dfe");
            Assert.Equal("Gr\u00fc\u00dfe", StringFunctions.DeserializeFromString(text, typeof(string)));
        }
    }
}

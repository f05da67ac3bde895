/*
 * Shared state for string-valued criteria. A subclass constructor sets the marker flags, stripped
 * values and phrase, and the base members read them back. PhraseType returns the phrase field,
 * which stays Like unless the subclass changes it.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace CyreRa.DocumentSearchCriteria
{
    public abstract class IBaseStringCriteria : IDocumentSearchCriteria
    {
        public bool EndsWithTilde { get; set; }
        public bool StartsWithExclamationPoint { get; set; }
        public bool StartsWithPercent { get; set; }
        public bool EndsWithPercent { get; set; }
        public bool ExactlyNothing { get; set; }
        public bool NotNothing { get; set; }
        public bool ContainsPipe { get; set; }
        public string[] PipedValues { get; set; }

        /// <summary>
        /// The stripped value and its three wildcard variants. These are public fields, not
        /// properties, and are filled by the subclass constructor.
        /// </summary>
        public string PropertyValue;
        public string PropertyValueEndsWithPercent;
        public string PropertyValueStartsWithPercent;
        public string PropertyValueStartsAnsEndsWithPercent;

        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        /// <summary>
        /// Defaults to Like, so a subclass that never assigns phrase reports Like from PhraseType.
        /// </summary>
        public DocumentSearchCriteriaPhraseType phrase = DocumentSearchCriteriaPhraseType.Like;
        public override DocumentSearchCriteriaPhraseType PhraseType
        {
            get { return this.phrase; }
        }
    }
}

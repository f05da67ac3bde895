/*
 * Turns a filter on one field's stored value into a SQL subquery and matching Dapper parameters,
 * with one class each for date, decimal, integer and string values. Each constructor validates and
 * captures the bounds or pattern. Where then emits a SELECT of FileID, or of the joined file's
 * RemoteID in RemoteIDMode, limited to one FieldID. BuildParameters adds parameters whose names
 * match the placeholders Where wrote, and both suffix those names with UniqueID from the base, so
 * they must read the same instance state. StringCriteria also decodes a small marker syntax into a
 * match kind and an Include or Exclude phrase.
 */
namespace CyreRa.FieldValueCriteria 
{
    using Core.Models.Interfaces;
    using Dapper;
    using System.Data;
    using System;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// Keeps files whose date value for one field falls in an inclusive range; either bound may be
    /// open, but not both.
    /// </summary>
    public class DateCriteria : IFileSearchCriteria
    {
        public int FieldID { get; set; }
        public string PropertyNameTo { get; set; }
        public DateTime? PropertyValueTo { get; set; }
        public string PropertyNameFrom { get; set; }
        public DateTime? PropertyValueFrom { get; set; }
        public Boolean RemoteIDMode { get; set; } = false;
        public DateCriteria(int fieldid, DateTime? valueFrom, DateTime? valueTo, Boolean remoteIDMode)
        {
            // Only zero is rejected; any other value, negatives included, is stored as given.
            if (fieldid == 0)
                throw new Exception("fieldid can't be 0");
            // Requiring at least one bound means Where always appends some date condition after
            // the FieldID test.
            if (!valueFrom.HasValue && !valueTo.HasValue)
                throw new Exception("valueFrom & valueTo cannot both be null.  This would not result in any narrowing.");
            FieldID = fieldid;
            RemoteIDMode = remoteIDMode;
            // Both names are fixed here from UniqueID and reused by Where and BuildParameters,
            // which keeps each SQL placeholder paired with its parameter.
            PropertyNameFrom = "FieldFrom_" + UniqueID;
            PropertyNameTo = "FieldTo_" + UniqueID;
            PropertyValueFrom = valueFrom;
            PropertyValueTo = valueTo;
        }
        public override string Where()
        {
            StringBuilder stringBuilder = new StringBuilder();
            // In RemoteIDMode the same filter returns the joined file's RemoteID column instead of
            // FileID.
            if (RemoteIDMode)
            {
                stringBuilder.AppendLine("	SELECT F.RemoteID");
                stringBuilder.AppendLine("	FROM FileFieldDate FFV");
                stringBuilder.AppendLine("	INNER JOIN [Files] F ON FFV.FileID = F.FileID");
            }
            else
            {
                stringBuilder.AppendLine("	SELECT FileID");
                stringBuilder.AppendLine("	FROM FileFieldDate");
            }
            stringBuilder.AppendLine("	WHERE FieldID = @FieldID_" + this.UniqueID);
            // There are three shapes. Both bounds give BETWEEN, which in SQL includes both ends. A
            // From bound alone gives DateValue >= @FieldFrom_<id>, and a To bound alone gives
            // DateValue <= @FieldTo_<id>.
            if (PropertyValueFrom.HasValue && PropertyValueTo.HasValue)
            {
                stringBuilder.AppendLine("	AND DateValue BETWEEN @" + this.PropertyNameFrom + " AND @" + this.PropertyNameTo);
            }
            else
            {
                if (PropertyValueFrom.HasValue)
                {
                    stringBuilder.AppendLine("	AND DateValue >= @" + this.PropertyNameFrom);
                }
                else
                {
                    if (PropertyValueTo.HasValue)
                        stringBuilder.AppendLine("	AND DateValue <= @" + this.PropertyNameTo);
                }
            }
            return stringBuilder.ToString();
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            // FieldID is sent as Int64 although it is stored as int. Each bound is added only when
            // present, matching the conditions Where emitted for the same state.
            dynamicParameters.Add("FieldID_" + this.UniqueID, FieldID, DbType.Int64);
            if (PropertyValueFrom.HasValue)
                dynamicParameters.Add("@" + PropertyNameFrom, PropertyValueFrom, DbType.DateTime);
            if (PropertyValueTo.HasValue)
                dynamicParameters.Add("@" + this.PropertyNameTo, PropertyValueTo, DbType.DateTime);
        }
    }
    /// <summary>
    /// Same range filter as DateCriteria, over FileFieldDecimal. Two conditions, &gt;= and &lt;=,
    /// select the same inclusive range that BETWEEN would.
    /// </summary>
    public class DecimalCriteria : IFileSearchCriteria
    {
        private int FieldID { get; set; }
        public Decimal? PropertyValueFrom { get; set; }
        public Decimal? PropertyValueTo { get; set; }
        public Boolean RemoteIDMode { get; set; } = false;
        public string PropertyNameFrom { get; }
        public string PropertyNameTo { get; }
        public DecimalCriteria(int fieldid, Decimal? valueFrom, Decimal? valueTo, Boolean remoteIDMode)
        {
            if (fieldid == 0)
                throw new Exception("fieldid can't be 0");
            if (!valueFrom.HasValue && !valueTo.HasValue)
                throw new Exception("valueFrom & valueTo cannot both be null.  This would not result in any narrowing.");
            FieldID = fieldid;
            RemoteIDMode = remoteIDMode;
            PropertyNameFrom = "FieldFrom_" + UniqueID;
            PropertyNameTo = "FieldTo_" + UniqueID;
            PropertyValueFrom = valueFrom;
            PropertyValueTo = valueTo;
        }
        public override string Where()
        {
            StringBuilder stringBuilder = new StringBuilder();
            if (RemoteIDMode)
            {
                stringBuilder.AppendLine("	SELECT F.RemoteID");
                stringBuilder.AppendLine("	FROM FileFieldDecimal FFV");
                stringBuilder.AppendLine("	INNER JOIN [Files] F ON FFV.FileID = F.FileID");
            }
            else
            {
                stringBuilder.AppendLine("	SELECT FileID");
                stringBuilder.AppendLine("	FROM FileFieldDecimal");
            }
            stringBuilder.AppendLine("	WHERE FieldID = @FieldID_" + this.UniqueID);
            // With From 1.5 and To 3, values 1.5 through 3 inclusive are kept; with only one
            // bound, the other side stays open.
            if (PropertyValueFrom.HasValue && PropertyValueTo.HasValue)
            {
                stringBuilder.AppendLine("	AND DecimalValue >= @" + this.PropertyNameFrom);
                stringBuilder.AppendLine("	AND DecimalValue <= @" + this.PropertyNameTo);
            }
            else
            {
                if (PropertyValueFrom.HasValue)
                {
                    stringBuilder.AppendLine("	AND DecimalValue >= @" + this.PropertyNameFrom);
                }
                else
                {
                    if (PropertyValueTo.HasValue)
                        stringBuilder.AppendLine("	AND DecimalValue <= @" + this.PropertyNameTo);
                }
            }
            return stringBuilder.ToString();
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            dynamicParameters.Add("FieldID_" + this.UniqueID, FieldID, DbType.Int64);
            // Bounds are sent as DbType.Decimal and only when set, so each placeholder written by
            // Where gets exactly one parameter.
            if (PropertyValueFrom.HasValue)
                dynamicParameters.Add("@" + PropertyNameFrom, PropertyValueFrom, DbType.Decimal);
            if (PropertyValueTo.HasValue)
                dynamicParameters.Add("@" + PropertyNameTo, PropertyValueTo, DbType.Decimal);
        }
    }
    /// <summary>
    /// Integer counterpart of DecimalCriteria, reading FileFieldInteger. PropertyValueFrom has no
    /// setter, so only the constructor can set the lower bound, while the upper bound stays
    /// writable.
    /// </summary>
    public class NumericCriteria : IFileSearchCriteria
    {
        private int FieldID { get; set; }
        public string PropertyNameTo { get; set; }
        public int? PropertyValueTo { get; set; }
        public string PropertyNameFrom { get; }
        public int? PropertyValueFrom { get; }
        public bool RemoteIDMode { get; set; } = false;

        public NumericCriteria(int fieldid, int? valueFrom, int? valueTo, Boolean remoteIDMode)
        {
            if (fieldid== 0)
                throw new Exception("fieldid can't be 0");
            if (!valueFrom.HasValue && !valueTo.HasValue)
                throw new Exception("valueFrom & valueTo cannot both be null.  This would not result in any narrowing.");
            FieldID = fieldid;
            RemoteIDMode = remoteIDMode;
            PropertyNameFrom = "FieldFrom_" + UniqueID;
            PropertyNameTo = "FieldTo_" + UniqueID;
            PropertyValueFrom = valueFrom;
            PropertyValueTo = valueTo;
        }
        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            if (RemoteIDMode)
            {
                builder.AppendLine("	SELECT F.RemoteID");
                builder.AppendLine("	FROM FileFieldInteger FFV");
                builder.AppendLine("	INNER JOIN [Files] F ON FFV.FileID = F.FileID");
            }
            else
            {
                builder.AppendLine("	SELECT FileID");
                builder.AppendLine("	FROM FileFieldInteger");
            }
            builder.AppendLine("	WHERE FieldID = @FieldID_" + this.UniqueID);
            if (PropertyValueFrom.HasValue && PropertyValueTo.HasValue)
            {
                builder.AppendLine("	AND IntegerValue >= @" + this.PropertyNameFrom);
                builder.AppendLine("	AND IntegerValue <= @" + this.PropertyNameTo);
            }
            else
            {
                if (PropertyValueFrom.HasValue)
                {
                    builder.AppendLine("	AND IntegerValue >= @" + this.PropertyNameFrom);
                }
                else
                {
                    if (PropertyValueTo.HasValue)
                        builder.AppendLine("	AND IntegerValue <= @" + this.PropertyNameTo);
                }
            }
            return builder.ToString();
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            dynamicParameters.Add("FieldID_" + this.UniqueID, FieldID, DbType.Int64);
            // Bounds go as Int32 to match their int? type, while FieldID still goes as Int64.
            if (PropertyValueFrom.HasValue)
                dynamicParameters.Add("@" + PropertyNameFrom, PropertyValueFrom, DbType.Int32);
            if (PropertyValueTo.HasValue)
                dynamicParameters.Add("@" + PropertyNameTo, PropertyValueTo, DbType.Int32);
        }
    }
    /// <summary>
    /// Matches one field's string value using markers in the raw input. A pipe separates exact
    /// alternatives, and a leading plus trailing percent asks for contains. A trailing tilde asks
    /// for an exact match, a leading exclamation mark makes the phrase Exclude, and a bare ~ or !~
    /// adds no value test.
    /// </summary>
    public class StringCriteria : IFileSearchCriteria
    {
        /// <summary>
        /// The input with its markers trimmed. The next three fields are its LIKE forms, and
        /// BuildParameters sends one of them or this plain value.
        /// </summary>
        public string PropertyValue;

        public string PropertyValueEndsWithPercent;
        public string PropertyValueStartsWithPercent;
        public string PropertyValueStartsAnsEndsWithPercent;
        /// <summary>
        /// Returns false, so unlike the file-level criteria that return a predicate on F, this one
        /// supplies a subquery.
        /// </summary>
        public override bool IsFileLevel
        {
            get { return false; }
        }
        public int FieldID { get; set; }

        public bool EndsWithTilde { get; }
        public bool StartsWithExclamationPoint { get; }
        public bool StartsWithPercent { get; }
        public bool EndsWithPercent { get; }
        public Boolean ExactlyNothing { get; }
        public Boolean NotNothing { get; }
        public Boolean ContainsPipe { get; }
        /// <summary>
        /// Set only when ContainsPipe is true; otherwise it stays null.
        /// </summary>
        public string[] PipedValues { get; }
        /// <summary>
        /// Exposes the Include or Exclude choice made in the constructor, which starts as Include.
        /// </summary>
        public override Core.Models.Enums.FileSearchCriteriaPhraseType PhraseType
        {
            get
            {
                return this.phrase;
            }
        }
        public Boolean RemoteIDMode { get; set; } = false;
        private Core.Models.Enums.FileSearchCriteriaPhraseType phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Include;

        public StringCriteria(int fieldId, string value, Boolean remoteIDMode)
        {
            if (fieldId == 0)
                throw new Exception("fieldId can't be 0");
            // Null, empty and whitespace-only input is rejected before any marker checks run.
            if (string.IsNullOrWhiteSpace(value))
                throw new Exception("value can't be blank");
            FieldID = fieldId;
            RemoteIDMode = remoteIDMode;

            // Flags are read from the raw value before trimming, and Where and BuildParameters
            // pick the match kind from these flags, not from PropertyValue.
            EndsWithTilde = value.EndsWith("~");
            StartsWithExclamationPoint = value.StartsWith("!");
            StartsWithPercent = value.StartsWith("%");
            EndsWithPercent = value.EndsWith("%");
            ExactlyNothing = (value == "~");
            NotNothing = (value == "!~");
            ContainsPipe = value.Contains("|");

            // The first matching case wins. A bare "~" gives Exclude, and "a|b" gives Include with
            // PipedValues {a, b}. "!abc~" and "!abc" give Exclude, while "abc~" and "abc" give
            // Include. Exclude therefore comes only from a bare ~ or from a leading exclamation
            // mark in an unpiped value other than !~.
            if (ExactlyNothing)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Exclude;
            }
            else
            if (ContainsPipe)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Include;
                // Pieces are kept verbatim, so markers inside them are not trimmed: "abc~|x"
                // yields "abc~" and "x".
                PipedValues = value.Split('|');
            }
            else
            if (NotNothing)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Include;
            }
            else if (StartsWithPercent)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Include;
            }
            else if (EndsWithTilde && !StartsWithExclamationPoint)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Include;
            }
            else 
            if (EndsWithTilde && StartsWithExclamationPoint)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Exclude;
            }
            else if (!EndsWithTilde && !StartsWithExclamationPoint)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Include;
            }
            else if (!EndsWithTilde && StartsWithExclamationPoint)
            {
                phrase = Core.Models.Enums.FileSearchCriteriaPhraseType.Exclude;
            }
            // Removes every trailing tilde, then leading exclamation marks, then trailing and
            // leading percents. So "!abc~" becomes "abc", and "%abc%" becomes "abc", whose
            // contains form is "%abc%".
            string s = value.TrimEnd('~');
            s = s.TrimStart('!');
            s = s.TrimEnd('%');
            s = s.TrimStart('%');
            PropertyValue = s;
            PropertyValueEndsWithPercent = s + "%";
            PropertyValueStartsWithPercent = "%" + s;
            PropertyValueStartsAnsEndsWithPercent = "%" + s + "%";
        }

        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            if (RemoteIDMode)
            {
                builder.AppendLine("	SELECT F.RemoteID");
                builder.AppendLine("	FROM FileFieldString FFV");
                builder.AppendLine("	INNER JOIN [Files] F ON FFV.FileID = F.FileID");
            }
            else
            {
                builder.AppendLine("	SELECT FileID");
                builder.AppendLine("	FROM FileFieldString");
            }
            builder.AppendLine("	WHERE FieldID = @FieldID_" + this.UniqueID);
            // Bare ~ and !~ add no value test, so the subquery lists every file holding this field
            // in the string table; the phrase set in the constructor is the only difference
            // between the two.
            if (ExactlyNothing | NotNothing)
            {
            }
            else if (ContainsPipe)
            {
                builder.Append("	AND ");
                // Writes one OR-ed equality per piece, each with an indexed name. For "a|b" that
                // gives ( ... = @PipedValues_<id>_0 ) OR ( ... = @PipedValues_<id>_1 ), and
                // BuildParameters uses the same indexing.
                for (int i = 0; i < PipedValues.Length; i++)
                {
                    if (i > 0)
                        builder.Append(" OR ");
                    // Stored non-breaking spaces, char(160), are turned into ordinary spaces
                    // before comparing, so they compare equal to typed spaces; every branch below
                    // applies the same replacement.
                    builder.Append(String.Format("( Replace(StringValue,char(160),char(32)) = @PipedValues_{0}_{1} )", this.UniqueID, i));
                }
                builder.AppendLine("");
            }
            else if (StartsWithPercent && EndsWithPercent)
            {
                // Lower on both sides makes this LIKE case-insensitive, whereas the exact (=)
                // branches below compare without lowering.
                builder.AppendLine("	AND Lower(Replace(StringValue,char(160),char(32))) LIKE Lower(@PropertyValue_" + this.UniqueID + ")");
            }
            else if (EndsWithTilde && !StartsWithExclamationPoint)
            {
                // A trailing tilde means equality with the trimmed value. The SQL is the same with
                // or without a leading exclamation mark, and only the phrase differs.
                builder.AppendLine("	AND Replace(StringValue,char(160),char(32)) = @PropertyValue_" + this.UniqueID);
            }
            else
            if (EndsWithTilde && StartsWithExclamationPoint)
            {
                builder.AppendLine("	AND Replace(StringValue,char(160),char(32)) = @PropertyValue_" + this.UniqueID);
            }
            else if (StartsWithPercent)
            {
                // A leading percent alone still gets a contains match, because BuildParameters
                // sends the %value% form here as well: "%abc" matches any value containing abc.
                builder.AppendLine("	AND Lower(Replace(StringValue,char(160),char(32))) LIKE Lower(@PropertyValue_" + this.UniqueID + ")");
            }
            else
            if (!EndsWithTilde && !StartsWithExclamationPoint)
            {
                // Plain text is a prefix match: "abc" is sent as "abc%". A lone trailing percent,
                // as in "abc%", lands here with the same pattern.
                builder.AppendLine("	AND Lower(Replace(StringValue,char(160),char(32))) LIKE Lower(@PropertyValue_" + this.UniqueID + ")");
            }
            else
            if (!EndsWithTilde && StartsWithExclamationPoint)
            {
                // "!abc" compares exactly to "abc", with the phrase set to Exclude.
                builder.AppendLine("	AND Replace(StringValue,char(160),char(32)) = @PropertyValue_" + this.UniqueID);
            }

            return builder.ToString();
        }

        /// <summary>
        /// The branch order yields the same case as Where for each flag combination, so each
        /// emitted placeholder receives one value. For "%a|b%", for instance, the pipe case is
        /// taken in both methods.
        /// </summary>
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            dynamicParameters.Add("@FieldID_" + this.UniqueID, FieldID, DbType.Int64);
            if (StartsWithPercent && EndsWithPercent && !ContainsPipe)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, DbType.String);
            }
            else
            if (ContainsPipe)
            {
                for (int i = 0; i < PipedValues.Length; i++)
                {
                    dynamicParameters.Add(String.Format("@PipedValues_{0}_{1}", UniqueID, i), PipedValues[i], DbType.String);
                }
            }
            else if (EndsWithTilde && !StartsWithExclamationPoint)
            {
                // Exact forms send the trimmed value without wildcards. A bare ~ reaches this
                // branch and !~ the next one, each with an empty value that their SQL does not
                // reference.
                dynamicParameters.Add("@PropertyValue_" + this.UniqueID, this.PropertyValue, DbType.String);
            }
            else
            if (EndsWithTilde && StartsWithExclamationPoint)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, DbType.String);
            }
            else
            if (StartsWithPercent == true)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, DbType.String);
            }
            else if (!EndsWithTilde && !StartsWithExclamationPoint)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueEndsWithPercent, DbType.String);
            }
            else if (!EndsWithTilde && StartsWithExclamationPoint)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, DbType.String);
            }
        }
    }
}

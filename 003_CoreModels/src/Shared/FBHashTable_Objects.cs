/*
 * Holds key/value pairs with object values in a growable array whose slot 0 is a reserved
 * placeholder, so entries sit at indices 1 through the upper bound and 0 can signal "not found".
 * GetValue, IndexOf, SetValue and Remove share one matching rule: an int key matches a stored int
 * or long, a long matches a long, and strings match ignoring case. SetValue either overwrites the
 * value found through IndexOf or appends by copying into an array one slot longer, and Remove
 * rebuilds the array without the matched slot. Sort orders by StructKeyValue.CompareTo, a stricter
 * type-based rule, and HashTable and DataTable export the entries into new collections.
 */
using System;
using System.Collections;
using System.Linq;
using System.Data;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Core.Models.Shared
{
    #region FBHashTable_Objects
    [Serializable]
    public class FBHashTable_Objects
    {
        /// <summary>
        /// Slot 0 holds a default entry with a null key; lookups and exports start at index 1.
        /// </summary>
        public StructKeyValue[] KeyValues { get; set; }

        /// <summary>
        /// Returns the first matching entry's value, or an empty string when none matches. A long
        /// key never finds a stored int: with 7 stored as an int, GetValue(7L) gives "". Keys of
        /// any type other than int, long or string never match.
        /// </summary>
        public object GetValue(object Key)
        {
            for (int i = 1, loopTo = KeyValues.GetUpperBound(0); i <= loopTo; i++)
            {
                if (Key is int && KeyValues[i].Key is int)
                {
                    if ((int)KeyValues[i].Key == (int)Key)
                        return KeyValues[i].Value;
                }
                else if (Key is int && KeyValues[i].Key is long)
                {
                    if ((long)KeyValues[i].Key == (int)Key)
                        return KeyValues[i].Value;
                }
                else if (Key is long && KeyValues[i].Key is long)
                {
                    if ((long)KeyValues[i].Key == (long)Key)
                        return KeyValues[i].Value;
                }
                else if (Key is string && KeyValues[i].Key is string)
                {
                    // ToUpper uses the current culture, so the case-insensitive match follows that
                    // culture's casing rules.
                    if (KeyValues[i].Key.ToString().ToUpper() == Key.ToString().ToUpper())
                        return KeyValues[i].Value;
                }
            }
            return "";
        }

        public void SetValue(object Key, object Value)
        {
            StructKeyValue[] b;
            // Matching goes through IndexOf, so keys match the same way GetValue finds them.
            int ndx = IndexOf(Key);
            if (ndx > 0)
            {
                KeyValues[ndx].Value = Value;
                return;
            }

            b = KeyValues;
            // Appending grows the array by one. A table with two entries goes from length 3 to 4
            // and the new pair lands at index 3. The copy count reduces to the old length.
            KeyValues = new StructKeyValue[(KeyValues.GetUpperBound(0) + 1) + 1];
            if (b != null)
                Array.Copy(b, KeyValues, Math.Min(KeyValues.GetUpperBound(0) + 1 + 1, b.Length));
            KeyValues[KeyValues.GetUpperBound(0)].Key = Key;
            KeyValues[KeyValues.GetUpperBound(0)].Value = Value;
        }

        /// <summary>
        /// Overload resolution sends string and int arguments to the typed indexers below, so only
        /// arguments of other static types, such as long or object, use this one.
        /// </summary>
        public object this[object Key]
        {
            get
            {
                return GetValue(Key);
            }

            set
            {
                SetValue(Key, value);
            }
        }

        /// <summary>
        /// Returns the value's ToString, so an absent key gives an empty string and a stored null
        /// value makes the call throw NullReferenceException. Setting stores the string itself as
        /// the value.
        /// </summary>
        public string this[string FieldName]
        {
            get
            {
                return GetValue(FieldName).ToString();
            }

            set
            {
                SetValue(FieldName, value);
            }
        }

        public string this[int FieldNumber]
        {
            get
            {
                return GetValue(FieldNumber).ToString();
            }

            set
            {
                SetValue(FieldNumber, value);
            }
        }

        /// <summary>
        /// LINQ Count returns the full array length with slot 0 included, so an empty table gives 1
        /// and three entries give 4.
        /// </summary>
        public int Count()
        {
            return KeyValues.Count();
        }

        public void Clear()
        {
            // Init alone drops every entry. HashTable() and DataTable() then build new collections
            // from the emptied array, and clearing those leaves KeyValues as it is.
            Init();
            HashTable().Clear();
            DataTable().Clear();
        }

        public FBHashTable_Objects()
        {
            Init();
        }

        void Init()
        {
            KeyValues = new StructKeyValue[1];
        }

        /// <summary>
        /// Built anew on each call. Keys that never match, such as doubles or null, can be appended
        /// twice by SetValue, and Hashtable.Add then throws on the repeat, as it does on any null
        /// key.
        /// </summary>
        public Hashtable HashTable()
        {
            Hashtable HT = new Hashtable();
            for (int i = 1, loopTo = KeyValues.GetUpperBound(0); i <= loopTo; i++)
                HT.Add(KeyValues[i].Key, KeyValues[i].Value);
            return HT;
        }

        public DataTable DataTable()
        {
            // Columns are added without a type, so both are string-typed.
            DataTable DT = new DataTable();
            DT.Columns.Add("Key");
            DT.Columns.Add("Value");
            for (int i = 1, loopTo = KeyValues.GetUpperBound(0); i <= loopTo; i++)
            {
                DataRow DR = DT.NewRow();
                DR["Key"] = KeyValues[i].Key;
                DR["Value"] = KeyValues[i].Value;
                DT.Rows.Add(DR);
            }

            return DT;
        }

        /// <summary>
        /// Returns the 1-based position of the first match, or 0 when absent. SetValue and Remove
        /// rely on 0 never being a real entry.
        /// </summary>
        public int IndexOf(object Key)
        {
            for (int i = 1, loopTo = KeyValues.GetUpperBound(0); i <= loopTo; i++)
            {
                if (Key is int && KeyValues[i].Key is int)
                {
                    if ((int)KeyValues[i].Key == (int)Key)
                        return i;
                }
                else if (Key is int && KeyValues[i].Key is long)
                {
                    if ((long)KeyValues[i].Key == (int)Key)
                        return i;
                }
                else if (Key is long && KeyValues[i].Key is long)
                {
                    if ((long)KeyValues[i].Key == (long)Key)
                        return i;
                }
                else if (Key is string && KeyValues[i].Key is string)
                {
                    if (KeyValues[i].Key.ToString().ToUpper() == Key.ToString().ToUpper())
                        return i;
                }
            }

            return 0;
        }

        public bool Remove(object Key)
        {
            // When the key is absent, the method returns false and leaves the array unchanged. On
            // success the array shrinks by one and later entries shift down one index.
            int ndx = IndexOf(Key);
            if (ndx > 0)
            {
                // The found entry is dropped by position; slot 0 is never found, so it stays.
                KeyValues = KeyValues.Where((c, idx) => idx != ndx).ToArray();
                return true;
            }

            return false;
        }

        public void Sort()
        {
            // Sorts slot 0 too. Its null key orders first, so it stays at index 0 unless another
            // key is null. Afterwards int keys come before long keys and long keys before strings,
            // and earlier IndexOf positions no longer hold.
            Array.Sort(KeyValues);
        }

        public XmlSchema GetSchema()
        {
            // Returns null; no XML schema is supplied.
            return default;
        }

        /// <summary>
        /// Orders nulls first and returns 0 for equal strings. Otherwise it defers to
        /// string.CompareTo, which is culture-sensitive.
        /// </summary>
        private int Compare(string x, string y)
        {
            if (x is object & y is null)
                return 1;
            else if (x is null & y is object)
                return -1;
            else if (x is null & y is null)
                return 0;
            else if (x.Equals(y))
                return 0;
            else
                return ((IComparable)x).CompareTo(y);
        }

        [Serializable]
        public struct StructKeyValue : IComparable
        {
            public object Key;
            public object Value;

            /// <summary>
            /// Throws if obj is not a StructKeyValue. Null keys order first. Keys of different
            /// types, including int against long, sort by type name and never match. Same-type keys
            /// use their own CompareTo, which for strings is culture-sensitive and case-sensitive.
            /// </summary>
            public int CompareTo(object obj)
            {
                var NewKVal = (StructKeyValue)obj;
                object x = Key;
                object y = NewKVal.Key;
                if (x is object & y is null)
                    return 1;
                else if (x is null & y is object)
                    return -1;
                else if (x is null & y is null)
                    return 0;
                else if (!(x is int & y is int |
                           x is long & y is long |
                           x is string & y is string))
                {
                    int c = string.CompareOrdinal(x.GetType().FullName, y.GetType().FullName);
                    // Equal type names here mean both keys share some other type, such as double,
                    // and -1 comes back in either direction, so such keys never compare equal.
                    return c != 0 ? c : -1;
                }
                else
                    return ((IComparable)x).CompareTo(y);
            }
        }
    }
    #endregion
}

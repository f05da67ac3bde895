/*
 * Keeps key/value pairs in a growable array whose slot 0 is a reserved placeholder, so entries
 * live at indices 1 through the upper bound and index 0 can mean "not found". Values are strings,
 * read and written through a string indexer and an int indexer that both use
 * StructKeyValue.CompareTo to match keys. IndexOf uses its own looser matching. Each new key grows
 * the array by one copy. Sort reorders the whole array in place, and HashTable and DataTable
 * export the entries into new collections.
 */
using System;
using System.Collections;
using System.Data;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Core.Models.Shared
{
    [Serializable]
    public class FBHashTable
    {
        /// <summary>
        /// Slot 0 holds a default entry with a null key. Every lookup and export loop starts at
        /// index 1, and after Init the array has length 1 and no entries.
        /// </summary>
        public StructKeyValue[] KeyValues { get; set; }
        public object KeyToFind { get; set; }

        /// <summary>
        /// Returns the value of the first entry whose key CompareTo treats as equal, or an empty
        /// string when none matches. Only int, long or string keys of the same type can match, so
        /// an int key never finds an entry stored under a long.
        /// </summary>
        string GetValue(object Key)
        {
            StructKeyValue L = new StructKeyValue();
            L.Key = Key;
            for (int i = 1, loopTo = KeyValues.GetUpperBound(0); i <= loopTo; i++)
            {
                if (KeyValues[i].CompareTo(L) == 0)
                    return KeyValues[i].Value;
            }

            return "";
        }

        /// <summary>
        /// Overwrites the value of a matching entry in place through the array element, or
        /// otherwise appends a new entry at the end.
        /// </summary>
        void SetValue(object Key, string Value)
        {
            StructKeyValue L = new StructKeyValue();
            L.Key = Key;
            StructKeyValue[] b;
            for (int i = 1, loopTo = KeyValues.GetUpperBound(0); i <= loopTo; i++)
            {
                if (KeyValues[i].CompareTo(L) == 0)
                {
                    KeyValues[i].Value = Value;
                    return;
                }
            }

            b = KeyValues;
            // The array grows by one. An empty table of length 1 becomes length 2, the old slot 0
            // is copied across and the new key lands at index 1. With two entries, length 3
            // becomes 4 and the key goes to index 3. The copy count reduces to b.Length because
            // the new array is always longer.
            KeyValues = new StructKeyValue[(KeyValues.GetUpperBound(0) + 1) + 1];
            if (b != null)
                Array.Copy(b, KeyValues, Math.Min(KeyValues.GetUpperBound(0) + 1 + 1, b.Length));
            // The new entry always takes the last slot, after the copied ones.
            KeyValues[KeyValues.GetUpperBound(0)].Key = Key;
            KeyValues[KeyValues.GetUpperBound(0)].Value = Value;
        }

        /// <summary>
        /// Both indexers pass their argument itself as the key, so this["1"] and this[1] address
        /// different entries.
        /// </summary>
        public string this[string FieldName]
        {
            get
            {
                return GetValue(FieldName);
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
                return GetValue(FieldNumber);
            }

            set
            {
                SetValue(FieldNumber, value);
            }
        }

        /// <summary>
        /// Returns the upper bound, which equals the number of entries because slot 0 is not one;
        /// an empty table gives 0.
        /// </summary>
        public int Count()
        {
            return KeyValues.GetUpperBound(0);
        }

        public void Clear()
        {
            // Init replaces the array with a fresh single-slot one, which drops every entry.
            Init();
        }

        public FBHashTable()
        {
            Init();
        }

        void Init()
        {
            KeyValues = new StructKeyValue[1];
        }

        /// <summary>
        /// Builds a new Hashtable on each call, so changing it leaves KeyValues untouched.
        /// Hashtable.Add throws on a null or repeated key.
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
            DataTable DT = new DataTable();
            // Columns are added without a type, so both are string-typed.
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
        /// Returns the 1-based position of the key, or 0 when absent. Unlike the indexers, it
        /// matches an int key against int or long keys and compares strings after ToUpper. So
        /// IndexOf("abc") finds an entry stored under "ABC", while this["abc"] returns an empty
        /// string for it. A long key never matches here.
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
                else if (Key is string && KeyValues[i].Key is string)
                {
                    if (KeyValues[i].Key.ToString().ToUpper() == Key.ToString().ToUpper())
                        return i;
                }
            }

            return 0;
        }

        public void Sort()
        {
            // Sorts slot 0 too. Its null key orders first, so the placeholder stays at index 0
            // unless another entry has a null key. Int keys precede string keys because
            // System.Int32 orders before System.String, and positions from IndexOf change.
            Array.Sort(KeyValues);
        }

        public XmlSchema GetSchema()
        {
            // Returns null, so no XML schema is supplied.
            return default;
        }

        [Serializable]
        public struct StructKeyValue : IComparable
        {
            public object Key;
            public string Value;

            /// <summary>
            /// Throws if obj is not a StructKeyValue. Nulls order first, keys of different types
            /// order by type name, and strings compare case-sensitively.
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
                    // and -1 comes back in either direction, so such keys never match and have no
                    // stable order.
                    return c != 0 ? c : -1;
                }
                else
                    return ((IComparable)x).CompareTo(y);
            }
        }
    }
}

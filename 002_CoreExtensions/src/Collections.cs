/*
 * Turns a list of objects into a one-table DataSet. The table's columns come from a property set,
 * and each item's property values fill one row. A first pass filters the properties and counts the
 * columns, and a second pass over the same set applies the same filters to fill one object array
 * per item. A property is dropped when its type derives, directly or one level up, from the
 * generic argument, when its type is a Nullable, or when its upper-cased name is in the
 * comma-separated exclusion list.
 */
using System;
using System.Collections.Generic;
using System.Data; 
using System.Linq;
using System.Reflection;
using Core.Models;

namespace Core.Extensions
{
    public static class Collections
    {
        /// <summary>
        /// ExceptionList is a comma-separated list of property names, matched without regard to
        /// case. When no list is given, only PARENT is excluded.
        /// </summary>
        public static DataSet ToDataSet<IModelBase>(this List<IModelBase> list, string ExceptionList = null)
        {
            if (string.IsNullOrEmpty(ExceptionList))
            {
                ExceptionList = ",PARENT,";
            }
            // Wrapping the list in commas lets each name be matched as ",NAME,", so one name
            // cannot match part of another. For example, "Id,Name" becomes ",ID,NAME,", and a
            // property named Idx looks for ",IDX," and stays in.
            ExceptionList = "," + ExceptionList + ",";
            ExceptionList = ExceptionList.ToUpper();
            DataTable dt = new DataTable("base");
            DataSet ds = new DataSet();

            PropertyInfo[] properties = GetChildProperties();
            int ColCount = 0;
            foreach (PropertyInfo info in properties)
            {
                // Properties whose type's base type is the generic argument get no column. The
                // next branch covers one more level of inheritance.
                if (info.PropertyType.BaseType != null && info.PropertyType.BaseType == typeof(IModelBase))
                {

                }
                else if (info.PropertyType.BaseType != null  && info.PropertyType.BaseType.BaseType != null && info.PropertyType.BaseType.BaseType == typeof (IModelBase))
                {

                }
                else
                {
                    // Nullable types are recognised by their generic type name and get no column.
                    if (info.PropertyType.Name == "Nullable`1")
                    {

                    }
                    else
                    {
                        if (!ExceptionList.Contains("," + info.Name.ToUpper() + ","))
                        {
                            ColCount++;
                            string columnName = info.Name;
                            Type t = info.PropertyType;
                            // Each column takes the property's declared type, so each row value
                            // must be of that type when the row is added.
                            dt.Columns.Add(new DataColumn(columnName, t));
                        }
                    }
                }
            }
            // Any exception while building the rows is swallowed, and the method returns null
            // instead of a DataSet.
            try
            {
                foreach (IModelBase iListItem in list)
                {
                    long ColIndex = 0;

                    // The array holds one slot per column counted, and the row loop
                    // walks the same property set, so the two loops must stay in step when either
                    // filter changes.
                    object[] rowArray = new object[ColCount];

                    foreach (PropertyInfo info in properties)
                    {
                        if (info.PropertyType.BaseType != null && info.PropertyType.BaseType == typeof(IModelBase))
                        {

                        }
                        else if (info.PropertyType.BaseType != null && info.PropertyType.BaseType.BaseType != null && info.PropertyType.BaseType.BaseType == typeof(IModelBase))
                        {

                        }
                        // EXTENDEDPROPERTY takes its slot as null when it has a column.
                        else if (info.Name.ToUpper().Trim() == "EXTENDEDPROPERTY" && info.PropertyType.Name != "Nullable`1" && !ExceptionList.Contains(",EXTENDEDPROPERTY,"))
                        {
                            rowArray[ColIndex] = null;
                            ColIndex++;
                        }
                        else
                        {
                            if (info.PropertyType.Name != "Nullable`1" && !ExceptionList.Contains("," + info.Name.ToUpper() + ","))
                            {
                                rowArray[ColIndex] = info.GetValue(iListItem, null);
                                // DateTime values are found by their type name and reparsed from
                                // their string form. A value equal to the fixed midnight date
                                // tested next is stored as null, so that date becomes an empty
                                // cell.
                                if (rowArray[ColIndex] != null && rowArray[ColIndex].GetType().ToString().ToLower().Contains("datetime"))
                                {
                                    DateTime dtestDate = DateTime.Parse(rowArray[ColIndex].ToString());
                                    if (dtestDate.Day == 1 & dtestDate.Month == 1 & dtestDate.Year == 1990 & dtestDate.Hour == 0 & dtestDate.Minute == 0 & dtestDate.Second == 0)
                                        rowArray[ColIndex] = null;
                                }
                                ColIndex++;
                            }
                        }
                    }
                    // Adding the array maps its slots to the columns by position.
                    dt.Rows.Add(rowArray);
                }

                // Clearing first leaves the returned DataSet holding only this one table.
                ds.Tables.Clear();
                ds.Tables.Add(dt);

                return ds;
            }
            catch (Exception)
            {

                return null;
            }
            finally
            {
                dt.Dispose();
                dt = null;
            }
        }

        private static PropertyInfo[] GetChildProperties()
        {
            return null;
        }
    }
}

/*
 * Two extension helpers: one treats a folder as an install location when it exists and holds a
 * web.config file, and the other returns an enum value's Description attribute text, caching each
 * result by type and member name.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace RenvoTec
{
    public static class Extensions
    {
        public static bool IsJalneVanLocation(this string Path)
        {
            string path = Path;
            // Trailing backslashes are stripped, so "C:\site\" becomes "C:\site" before
            // "\web.config" is appended.
            while (path.EndsWith(@"\"))
                path = path.Substring(0, path.Length - 1); 

            if (Directory.Exists(path) && File.Exists(string.Format(@"{0}\web.config", path)))
                return true;

            return false;
        }

        /// <summary>
        /// Keyed by the enum's full type name plus the member name, for example "Ns.Color.Red".
        /// </summary>
        private static Dictionary<string, string> Enum_Descriptions = new Dictionary<string, string>();

        public static string Description(this Enum e)
        {
            Type type = e.GetType();
            string sName = e.ToString();

            string sKey = type.FullName + "." + sName;
            string sDescription = null;
            if (Enum_Descriptions.TryGetValue(sKey, out sDescription)) 
                return sDescription;
            
            System.Reflection.MemberInfo[] memInfo = type.GetMember(sName);
            DescriptionAttribute attr = new DescriptionAttribute();
            if (memInfo != null && memInfo.Length > 0)
            {
                object[] attrs = memInfo[0].GetCustomAttributes(attr.GetType(), false);
                if (attrs != null && attrs.Length > 0)
                    sName = ((DescriptionAttribute)attrs[0]).Description;
            }
            // A value with no Description attribute, or a combined flags value that matches no
            // single member, caches and returns its ToString text.
            Enum_Descriptions.Add(sKey, sName);
            return sName;
        }
    }
}

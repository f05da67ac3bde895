/*
 * Parses a Visibility name into the WPF enum value. Matching is exact and case-sensitive, and any
 * other string, null included, falls back to Visible.
 */
using System.Windows;

namespace DiagramDesigner
{
    class VisibilityConverter
    {
        public static Visibility FromString(string VisibilityString)
        {
            switch (VisibilityString)
            {
                case "Collapsed":
                    return Visibility.Collapsed;
                case "Hidden":
                    return Visibility.Hidden;
                case "Visible":
                    return Visibility.Visible;
                // For example, "hidden" in lowercase lands here and returns Visible, not Hidden.
                default:
                    return Visibility.Visible;
            }
        }
    }
}

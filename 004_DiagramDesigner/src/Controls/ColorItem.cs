/*
 * Pairs a WPF Color with a display name, both set by the constructor and still writable afterward.
 */
using System.Windows;
using System.Windows.Media;

namespace DiagramDesigner.Controls
{
    public class ColorItem
    {
        public Color Color { get; set; }

        public string Name { get; set; }

        public ColorItem(Color color, string name)
        {
            Color = color;
            Name = name;
        }
    }
}

/*
 * Defines a ProcessStep subtype with no added members, rendered with a default style keyed to its
 * type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Switch.xaml
	/// </summary>
	public partial class Switch : ProcessStep
	{
		static Switch() { DefaultStyleKeyProperty.OverrideMetadata(typeof(Switch), new FrameworkPropertyMetadata(typeof(Switch))); }
		public Switch() { }
	}
}

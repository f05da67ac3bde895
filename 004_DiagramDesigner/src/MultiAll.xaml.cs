/*
 * Defines a member-less ProcessStep subtype that WPF styles with the default style registered for
 * its own type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for MultiAll.xaml
	/// </summary>
	public partial class MultiAll : ProcessStep
	{
		static MultiAll() { DefaultStyleKeyProperty.OverrideMetadata(typeof(MultiAll), new FrameworkPropertyMetadata(typeof(MultiAll))); }
		public MultiAll() { }
	}
}

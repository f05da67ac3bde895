/*
 * Defines a ProcessStep subtype whose only addition is a static constructor registering a default
 * style keyed to its own type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for SetOriginator.xaml
	/// </summary>
	public partial class SetOriginator : ProcessStep
	{
		static SetOriginator() { DefaultStyleKeyProperty.OverrideMetadata(typeof(SetOriginator), new FrameworkPropertyMetadata(typeof(SetOriginator))); }
		public SetOriginator() { }
	}
}

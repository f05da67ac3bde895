/*
 * Defines a member-less ProcessStep subtype that WPF renders with the default style registered for
 * this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for SetValue.xaml
	/// </summary>
	public partial class SetValue : ProcessStep
	{
		static SetValue() { DefaultStyleKeyProperty.OverrideMetadata(typeof(SetValue), new FrameworkPropertyMetadata(typeof(SetValue))); }
		public SetValue() { }
	}
}

/*
 * Defines a member-less ProcessStep subtype that WPF renders with a style keyed to this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for PickUser.xaml
	/// </summary>
	public partial class PickUser : ProcessStep
	{
		static PickUser() { DefaultStyleKeyProperty.OverrideMetadata(typeof(PickUser), new FrameworkPropertyMetadata(typeof(PickUser))); }
		public PickUser() { }
	}
}

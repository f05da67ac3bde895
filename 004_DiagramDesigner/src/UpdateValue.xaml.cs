/*
 * Defines a member-less ProcessStep subtype whose static constructor makes WPF apply a style keyed
 * to this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for UpdateValue.xaml
	/// </summary>
	public partial class UpdateValue : ProcessStep
	{
		static UpdateValue() { DefaultStyleKeyProperty.OverrideMetadata(typeof(UpdateValue), new FrameworkPropertyMetadata(typeof(UpdateValue))); }
		public UpdateValue() { }
	}
}

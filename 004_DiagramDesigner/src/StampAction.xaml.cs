/*
 * Defines a ProcessStep subtype adding no members beyond a default style key overridden to this
 * type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for StampAction.xaml
	/// </summary>
	public partial class StampAction : ProcessStep
	{
		static StampAction() { DefaultStyleKeyProperty.OverrideMetadata(typeof(StampAction), new FrameworkPropertyMetadata(typeof(StampAction))); }
		public StampAction() { }
	}
}

/*
 * Defines an end step that adds nothing to ProcessStep except a default style key registered to
 * this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for EndStencil.xaml
	/// </summary>
	public partial class EndStencil : ProcessStep
	{
		static EndStencil() { DefaultStyleKeyProperty.OverrideMetadata(typeof(EndStencil), new FrameworkPropertyMetadata(typeof(EndStencil))); }
		public EndStencil() { }
	}
}

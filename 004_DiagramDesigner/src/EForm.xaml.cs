/*
 * Defines a ProcessStep subtype with no added members, styled by the default style registered for
 * its own type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for EForm.xaml
	/// </summary>
	public partial class EForm : ProcessStep
	{
		static EForm() { DefaultStyleKeyProperty.OverrideMetadata(typeof(EForm), new FrameworkPropertyMetadata(typeof(EForm))); }

        public EForm() { }
	}
}

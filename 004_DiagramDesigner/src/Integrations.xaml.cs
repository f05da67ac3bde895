/*
 * Defines a ProcessStep subtype adding no members, with a default style key overridden to this
 * type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Integrations.xaml
	/// </summary>
	public class Integrations : ProcessStep
	{
		static Integrations() { DefaultStyleKeyProperty.OverrideMetadata(typeof(Integrations), new FrameworkPropertyMetadata(typeof(Integrations))); }
		public Integrations() { }
	}
}

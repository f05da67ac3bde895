/*
 * Defines a ProcessStep subtype with no extra members, styled through a default style keyed to
 * this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Secure.xaml
	/// </summary>
	public class Secure : ProcessStep
	{
		static Secure() { DefaultStyleKeyProperty.OverrideMetadata(typeof(Secure), new FrameworkPropertyMetadata(typeof(Secure))); }
		public Secure() { }
	}
}

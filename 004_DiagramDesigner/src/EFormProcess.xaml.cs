/*
 * Defines a member-less ProcessStep subtype whose static constructor overrides the default style
 * key, so WPF renders it with its own template.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for EFormProcess.xaml
	/// </summary>
	public partial class EFormProcess : ProcessStep
	{
		static EFormProcess() { DefaultStyleKeyProperty.OverrideMetadata(typeof(EFormProcess), new FrameworkPropertyMetadata(typeof(EFormProcess))); }
		public EFormProcess() { }
	}
}

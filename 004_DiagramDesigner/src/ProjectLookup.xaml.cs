/*
 * Defines a ProcessStep subtype adding nothing but an override of the default style key to its own
 * type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for ProjectLookup.xaml
	/// </summary>
	public partial class ProjectLookup : ProcessStep
	{
		static ProjectLookup() { DefaultStyleKeyProperty.OverrideMetadata(typeof(ProjectLookup), new FrameworkPropertyMetadata(typeof(ProjectLookup))); }
		public ProjectLookup() { }
	}
}

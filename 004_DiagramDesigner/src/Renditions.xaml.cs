/*
 * Defines a ProcessStep subtype with server group, priority and automation settings, styled by its
 * own default style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Renditions.xaml
	/// </summary>
	public partial class Renditions : ProcessStep, IAutomatable
	{
		#region Properties
		/// <summary>
		/// Ordinary auto-properties rather than dependency properties, so they start at 0 or false
		/// and cannot be binding targets.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		#endregion

		static Renditions() { DefaultStyleKeyProperty.OverrideMetadata(typeof(Renditions), new FrameworkPropertyMetadata(typeof(Renditions))); }
		public Renditions() { }
	}
}

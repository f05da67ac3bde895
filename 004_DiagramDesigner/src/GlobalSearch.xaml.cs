/*
 * Defines a ProcessStep subtype with server group, priority and automation settings and a default
 * style keyed to this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for GlobalSearch.xaml
	/// </summary>
	public partial class GlobalSearch : ProcessStep, IAutomatable
	{
		#region Properties
		/// <summary>
		/// Plain CLR properties, unlike the inherited dependency properties, so they start at 0 or
		/// false.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		#endregion

		static GlobalSearch() { DefaultStyleKeyProperty.OverrideMetadata(typeof(GlobalSearch), new FrameworkPropertyMetadata(typeof(GlobalSearch))); }
		public GlobalSearch() { }
	}
}

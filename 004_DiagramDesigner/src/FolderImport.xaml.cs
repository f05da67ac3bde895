/*
 * Defines a ProcessStep subtype holding server group, priority, an automation flag and diagnostic
 * settings, styled by its own default style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for FolderImport.xaml
	/// </summary>
	public class FolderImport : ProcessStep, IAutomatable, IDiagnostic
	{
		#region Properties
		/// <summary>
		/// Plain auto-properties, so they start at 0, false or null and cannot be binding targets.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		public int DiagnosticLevel { get; set; }
		public string DiagnosticEmail { get; set; }
		#endregion

		static FolderImport() { DefaultStyleKeyProperty.OverrideMetadata(typeof(FolderImport), new FrameworkPropertyMetadata(typeof(FolderImport))); }
		public FolderImport() { }
	}
}

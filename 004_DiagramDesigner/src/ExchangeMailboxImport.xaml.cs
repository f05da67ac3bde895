/*
 * Defines a ProcessStep subtype carrying server group, priority, an automation flag and diagnostic
 * level and address, with its own default style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for ExchangeMailboxImport.xaml
	/// </summary>
	public class ExchangeMailboxImport : ProcessStep, IAutomatable, IDiagnostic
	{
		#region Properties
		/// <summary>
		/// These are ordinary auto-properties, not dependency properties, so they start at 0, false
		/// or null and cannot be binding targets.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		public int DiagnosticLevel { get; set; }
		public string DiagnosticEmail { get; set; }
		#endregion

		static ExchangeMailboxImport() { DefaultStyleKeyProperty.OverrideMetadata(typeof(ExchangeMailboxImport), new FrameworkPropertyMetadata(typeof(ExchangeMailboxImport))); }
		public ExchangeMailboxImport() { }
	}
}

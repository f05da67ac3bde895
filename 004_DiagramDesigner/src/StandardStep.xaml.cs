/*
 * Defines a ProcessStep subtype carrying two document lock flags and registering its own default
 * style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Step.xaml
	/// </summary>
	public partial class StandardStep : ProcessStep
	{
		#region Properties
		/// <summary>
		/// Independent plain booleans that start false; setting one does not clear the other.
		/// </summary>
		public bool LockDocument { get; set; }
		public bool UnlockDocument { get; set; }
		#endregion

		static StandardStep() { DefaultStyleKeyProperty.OverrideMetadata(typeof(StandardStep), new FrameworkPropertyMetadata(typeof(StandardStep))); }
		public StandardStep() { }
	}
}

/*
 * Defines a ProcessStep subtype with two document lock flags and its own default style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for MultiLoad.xaml
	/// </summary>
	public partial class MultiLoad : ProcessStep
	{
		#region Properties
		/// <summary>
		/// Both flags are independent plain booleans that start false; nothing here prevents both
		/// from being set together.
		/// </summary>
		public bool LockDocument { get; set; }
		public bool UnlockDocument { get; set; }
		#endregion

		static MultiLoad() { DefaultStyleKeyProperty.OverrideMetadata(typeof(MultiLoad), new FrameworkPropertyMetadata(typeof(MultiLoad))); }
		public MultiLoad() { }
	}
}

/*
 * Defines a ProcessStep subtype holding one decimal percentage, with its own default style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for PercentFilter.xaml
	/// </summary>
	public partial class PercentFilter : ProcessStep
	{
		/// <summary>
		/// No range check is applied, so any decimal value, including negatives or values above
		/// 100, is stored.
		/// </summary>
		public decimal Percent { get; set; }

		static PercentFilter() { DefaultStyleKeyProperty.OverrideMetadata(typeof(PercentFilter), new FrameworkPropertyMetadata(typeof(PercentFilter))); }
		public PercentFilter() { }
	}
}

/*
 * Defines a ProcessStep subtype holding server group, priority and an automation flag, with its
 * own default style key.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for SocialMedia.xaml
	/// </summary>
	public class SocialMedia : ProcessStep, IAutomatable
	{
		#region Properties
		/// <summary>
		/// Plain auto-properties, so they start at 0 or false and cannot be binding targets.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		#endregion

		static SocialMedia() { DefaultStyleKeyProperty.OverrideMetadata(typeof(SocialMedia), new FrameworkPropertyMetadata(typeof(SocialMedia))); }
		public SocialMedia() { }
	}
}

/*
 * Declares a diagram step that adds two bindable string dependency properties, ActionIcons and
 * ActionIconsSummary, and a plain ChildRouteID integer. These sit alongside the title,
 * description, icon and state properties it inherits from ProcessStep.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for CustomAction.xaml
	/// </summary>
	public partial class CustomAction : ProcessStep
	{
		#region Dependency Properties
		/// <summary>
		/// Both registrations default to string.Empty, so an unset step reads an empty string
		/// rather than null.
		/// </summary>
		public static readonly DependencyProperty ActionIconsProperty = DependencyProperty.Register("ActionIcons", typeof(string), typeof(CustomAction), new UIPropertyMetadata(string.Empty));
		public static readonly DependencyProperty ActionIconsSummaryProperty = DependencyProperty.Register("ActionIconsSummary", typeof(string), typeof(CustomAction), new UIPropertyMetadata(string.Empty));
		#endregion

		#region Properties
		/// <summary>
		/// The route id for the spawned child route. Only needed during xml serialization/deserialization.
		/// </summary>
		public int ChildRouteID { get; set; }
		public string ActionIcons
		{
			get { return (string)GetValue(ActionIconsProperty); }
			set { SetValue(ActionIconsProperty, value); }
		}
		public string ActionIconsSummary
		{
			get { return (string)GetValue(ActionIconsSummaryProperty); }
			set { SetValue(ActionIconsSummaryProperty, value); }
		}
		#endregion

		/// <summary>
		/// Points the default style key at this type, so WPF applies the CustomAction template
		/// instead of the ProcessStep one.
		/// </summary>
		static CustomAction() { DefaultStyleKeyProperty.OverrideMetadata(typeof(CustomAction), new FrameworkPropertyMetadata(typeof(CustomAction))); }
		public CustomAction() { }
	}
}

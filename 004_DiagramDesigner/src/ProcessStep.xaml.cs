using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Stencil.xaml
	/// </summary>
	public partial class ProcessStep : Control
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for TitleText.  This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty TitleTextProperty = DependencyProperty.Register("TitleText", typeof(string), typeof(ProcessStep), new UIPropertyMetadata(string.Empty));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for DescriptionText.  This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty DescriptionTextProperty = DependencyProperty.Register("DescriptionText", typeof(string), typeof(ProcessStep), new UIPropertyMetadata(string.Empty));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for IconIndex.  This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty IconIndexProperty = DependencyProperty.Register("IconIndex", typeof(int), typeof(ProcessStep), new UIPropertyMetadata(1));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for IsTraversed.  This enables animation, styling, binding, etc.
		/// </summary>
		public static readonly DependencyProperty IsTraversedProperty = DependencyProperty.Register("IsTraversed", typeof(bool), typeof(ProcessStep), new UIPropertyMetadata(false));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for Enabled.  This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EnabledProperty = DependencyProperty.Register("Enabled", typeof(bool), typeof(ProcessStep), new UIPropertyMetadata(true));
		#endregion

		#region Properties
		/// <summary>
		/// Backed by TitleTextProperty and defaults to an empty string, so templates never bind to
		/// null unless null is set explicitly.
		/// </summary>
		public string TitleText
		{
			get
			{
				return (string)GetValue(TitleTextProperty);
			}
			set
			{
				SetValue(TitleTextProperty, value);
			}
		}
		/// <summary>
		/// Backed by DescriptionTextProperty and defaults to an empty string.
		/// </summary>
		public string DescriptionText
		{
			get
			{
				return (string)GetValue(DescriptionTextProperty);
			}
			set
			{
				SetValue(DescriptionTextProperty, value);
			}
		}
		/// <summary>
		/// Defaults to 1, not 0; the icon shown when nothing is set depends on that default.
		/// </summary>
		public int IconIndex
		{
			get
			{
				return (int)GetValue(IconIndexProperty);
			}
			set
			{
				SetValue(IconIndexProperty, value);
			}
		}
		/// <summary>
		/// Plain strings with no change notification; they stay null until assigned.
		/// </summary>
		public string RouteStepContent { get; set; }
		public string RuleData { get; set; }
		/// <summary>
		/// Defaults to false; it is a dependency property, so templates can react when it changes.
		/// </summary>
		public bool IsTraversed
		{
			get
			{
				return (bool)GetValue(IsTraversedProperty);
			}
			set
			{
				SetValue(IsTraversedProperty, value);
			}
		}
		/// <summary>
		/// Defaults to true. It is separate from UIElement.IsEnabled, so setting it does not
		/// disable input.
		/// </summary>
		public bool Enabled
		{
			get
			{
				return (bool)GetValue(EnabledProperty);
			}
			set
			{
				SetValue(EnabledProperty, value);
			}
		}
		#endregion

		/// <summary>
		/// Every subclass overrides DefaultStyleKey again; a subclass that left this out would
		/// reuse the ProcessStep template.
		/// </summary>
		static ProcessStep() { DefaultStyleKeyProperty.OverrideMetadata(typeof(ProcessStep), new FrameworkPropertyMetadata(typeof(ProcessStep))); }
		public ProcessStep() { }
	}
}

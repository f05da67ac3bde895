using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for RecycleBinCleaner.xaml
	/// </summary>
	public class RecycleBinCleaner : ProcessStep, ICanEmailErrors, ICanEmail, IAutomatable
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendErrorEmail.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendErrorEmailProperty = DependencyProperty.Register("SendErrorEmail", typeof(bool), typeof(RecycleBinCleaner), new UIPropertyMetadata(false));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(RecycleBinCleaner), new UIPropertyMetadata(false));
		#endregion

		#region Properties
		/// <summary>
		/// Plain auto-properties with no change notification; ServerGroupID and Priority start at
		/// 0.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		public string ToEmail { get; set; }
		/// <summary>
		/// Backed by SendErrorEmailProperty and defaults to false.
		/// </summary>
		public bool SendErrorEmail
		{
			get
			{
				return (bool)GetValue(SendErrorEmailProperty);
			}
			set
			{
				SetValue(SendErrorEmailProperty, value);
			}
		}
		/// <summary>
		/// Backed by EmailActiveProperty and defaults to false.
		/// </summary>
		public bool EmailActive
		{
			get
			{
				return (bool)GetValue(EmailActiveProperty);
			}
			set
			{
				SetValue(EmailActiveProperty, value);
			}
		}
		#endregion

		/// <summary>
		/// The static constructor sets the default style key so WPF looks up the RecycleBinCleaner
		/// template.
		/// </summary>
		static RecycleBinCleaner() { DefaultStyleKeyProperty.OverrideMetadata(typeof(RecycleBinCleaner), new FrameworkPropertyMetadata(typeof(RecycleBinCleaner))); }
		public RecycleBinCleaner() { }
	}
}

using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Find.xaml
	/// </summary>
	public partial class Find : ProcessStep, ICanEmail, ICanEmailErrors, IAutomatable
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendErrorEmail.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendErrorEmailProperty = DependencyProperty.Register("SendErrorEmail", typeof(bool), typeof(Find), new UIPropertyMetadata(false));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendProcessedNotification.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendProcessedNotificationProperty = DependencyProperty.Register("SendProcessedNotification", typeof(bool), typeof(Find), new UIPropertyMetadata(false));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(Find), new UIPropertyMetadata(false));
		#endregion

		#region Properties
		/// <summary>
		/// Plain auto-properties; SendFoundCount is a plain bool without a dependency property, so
		/// changes to it are not seen by bindings.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		public string ToEmail { get; set; }
		public bool SendFoundCount { get; set; }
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
		/// Backed by SendProcessedNotificationProperty; only Find registers this property, and it
		/// defaults to false.
		/// </summary>
		public bool SendProcessedNotification
		{
			get
			{
				return (bool)GetValue(SendProcessedNotificationProperty);
			}
			set
			{
				SetValue(SendProcessedNotificationProperty, value);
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
		/// Sets the default style key so the Find template is applied.
		/// </summary>
		static Find() { DefaultStyleKeyProperty.OverrideMetadata(typeof(Find), new FrameworkPropertyMetadata(typeof(Find))); }
		public Find() { }
	}
}

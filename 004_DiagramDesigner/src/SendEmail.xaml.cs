using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for SendEmail.xaml
	/// </summary>
	public partial class SendEmail : ProcessStep, ICanEmail, IAutomatable, IDiagnostic
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(SendEmail), new UIPropertyMetadata(false));
		#endregion

		#region Properties
		/// <summary>
		/// IAutomatable here has no ServerGroupID or Priority; the diagnostic settings are plain
		/// properties.
		/// </summary>
		public bool IsAutomatable { get; set; }
		public string ToEmail { get; set; }
		public int DiagnosticLevel { get; set; }
		public string DiagnosticEmail { get; set; }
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
		/// Sets the default style key so the SendEmail template is applied.
		/// </summary>
		static SendEmail() { DefaultStyleKeyProperty.OverrideMetadata(typeof(SendEmail), new FrameworkPropertyMetadata(typeof(SendEmail))); }
		public SendEmail() { }
	}
}

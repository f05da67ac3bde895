using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for RecordsDestruction.xaml
	/// </summary>
	public class RecordsDestruction : ProcessStep, ICanEmailErrors, ICanEmail, IAutomatable
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendErrorEmail.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendErrorEmailProperty = DependencyProperty.Register("SendErrorEmail", typeof(bool), typeof(RecordsDestruction), new UIPropertyMetadata(false));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(RecordsDestruction), new UIPropertyMetadata(false));
		#endregion

		#region Properties
		/// <summary>
		/// Plain CLR properties, unlike the dependency properties below, raise no change
		/// notification, so bindings to them will not refresh when code changes them.
		/// </summary>
		public int ServerGroupID { get; set; }
		public int Priority { get; set; }
		public bool IsAutomatable { get; set; }
		public string ToEmail { get; set; }
		/// <summary>
		/// Backed by SendErrorEmailProperty so templates and bindings can react; it defaults to
		/// false.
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
		/// Backed by EmailActiveProperty and defaults to false until set.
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
		/// Pointing DefaultStyleKey at this type makes WPF look up the template keyed by
		/// RecordsDestruction; without that template the shape renders with the ProcessStep look or
		/// nothing.
		/// </summary>
		static RecordsDestruction() { DefaultStyleKeyProperty.OverrideMetadata(typeof(RecordsDestruction), new FrameworkPropertyMetadata(typeof(RecordsDestruction))); }
		public RecordsDestruction() { }
	}
}

using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for SendSummary.xaml
	/// </summary>
	public partial class SendSummary : ProcessStep, ICanEmail, IAutomatable
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(SendSummary), new UIPropertyMetadata(false));
		#endregion

		#region Properties
		/// <summary>
		/// This step has no ServerGroupID or Priority, unlike most IAutomatable shapes.
		/// </summary>
		public bool IsAutomatable { get; set; }
		public string ToEmail { get; set; }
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
		/// Sets the default style key so the SendSummary template is applied.
		/// </summary>
		static SendSummary() { DefaultStyleKeyProperty.OverrideMetadata(typeof(SendSummary), new FrameworkPropertyMetadata(typeof(SendSummary))); }
		public SendSummary() { }
	}
}

using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for OCR.xaml
	/// </summary>
	public partial class OCR : ProcessStep, ICanEmailErrors, ICanEmail, IAutomatable
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendErrorEmail.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendErrorEmailProperty = DependencyProperty.Register("SendErrorEmail", typeof(bool), typeof(OCR), new UIPropertyMetadata(false));

		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(OCR), new UIPropertyMetadata(false));
		#endregion

		#region Properties
		/// <summary>
		/// Plain auto-properties; ServerGroupID and Priority start at 0.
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
		/// Sets the default style key so the OCR template is applied.
		/// </summary>
		static OCR() { DefaultStyleKeyProperty.OverrideMetadata(typeof(OCR), new FrameworkPropertyMetadata(typeof(OCR))); }
		public OCR() { }
	}
}

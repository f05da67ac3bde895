using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for TemplateMatch.xaml
	/// </summary>
	public partial class TemplateMatch : ProcessStep, ICanEmailErrors, ICanEmail, IAutomatable
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendErrorEmail.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendErrorEmailProperty = DependencyProperty.Register("SendErrorEmail", typeof(bool), typeof(TemplateMatch), new UIPropertyMetadata(false));
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for EmailActive.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty EmailActiveProperty = DependencyProperty.Register("EmailActive", typeof(bool), typeof(TemplateMatch), new UIPropertyMetadata(false));
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for ApplyDocTypeIndexing.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty ApplyDocTypeIndexingProperty = DependencyProperty.Register("ApplyDocumentTypeIndexing", typeof(bool), typeof(TemplateMatch), new UIPropertyMetadata(false));
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SendToQualityControl.  
		/// This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SendToQualityControlProperty = DependencyProperty.Register("SendToQualityControl", typeof(bool), typeof(TemplateMatch), new UIPropertyMetadata(false));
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
		/// <summary>
		/// The field is named ApplyDocTypeIndexingProperty but registers
		/// "ApplyDocumentTypeIndexing"; the registered name is the one bindings and styles must
		/// use.
		/// </summary>
		public bool ApplyDocumentTypeIndexing
		{
			get
			{
				return (bool)GetValue(ApplyDocTypeIndexingProperty);
			}
			set
			{
				SetValue(ApplyDocTypeIndexingProperty, value);
			}
		}
		/// <summary>
		/// Backed by SendToQualityControlProperty and defaults to false.
		/// </summary>
		public bool SendToQualityControl
		{
			get
			{
				return (bool)GetValue(SendToQualityControlProperty);
			}
			set
			{
				SetValue(SendToQualityControlProperty, value);
			}
		}
		#endregion

		/// <summary>
		/// Sets the default style key so the TemplateMatch template is applied.
		/// </summary>
		static TemplateMatch() { DefaultStyleKeyProperty.OverrideMetadata(typeof(TemplateMatch), new FrameworkPropertyMetadata(typeof(TemplateMatch))); }
		public TemplateMatch() { }
	}
}

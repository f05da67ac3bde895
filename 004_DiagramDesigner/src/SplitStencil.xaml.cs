using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for SplitStencil.xaml
	/// </summary>
	public partial class SplitStencil : ProcessStep
	{
		#region Dependency Properties
		/// <summary>
		/// Using a DependencyProperty as the Backing Store for SelectedType.  This enables animation, styling, binding, etc...
		/// </summary>
		public static readonly DependencyProperty SelectedTypeProperty = DependencyProperty.Register("SelectedType", typeof(int), typeof(SplitStencil), new UIPropertyMetadata(0));
		#endregion

		#region Properties
		/// <summary>
		/// The split step number from the xml of the parent route.  This is only used on read, we do not set it on write.
		/// </summary>
		public int StepNumber = -1;

		/// <summary>
		/// Backed by SelectedTypeProperty and defaults to 0. StepNumber above is a public field
		/// rather than a property, so it cannot be a binding source, and -1 means it has not been
		/// read.
		/// </summary>
		public int SelectedType
		{
			get
			{
				return (int)GetValue(SelectedTypeProperty);
			}
			set
			{
				SetValue(SelectedTypeProperty, value);
			}
		}
		#endregion

		/// <summary>
		/// Sets the default style key so the SplitStencil template is applied.
		/// </summary>
		static SplitStencil() { DefaultStyleKeyProperty.OverrideMetadata(typeof(SplitStencil), new FrameworkPropertyMetadata(typeof(SplitStencil))); }
		public SplitStencil() { }
	}
}

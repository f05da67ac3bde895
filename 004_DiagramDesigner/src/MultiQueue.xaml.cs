/*
 * Defines a ProcessStep subtype holding two independent, plain boolean document lock flags that
 * start false, and registering a default style keyed to this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for MultiQueue.xaml
	/// </summary>
	public partial class MultiQueue : ProcessStep
	{
		#region Properties
		public bool LockDocument { get; set; }
		public bool UnlockDocument { get; set; }
		#endregion

		static MultiQueue() { DefaultStyleKeyProperty.OverrideMetadata(typeof(MultiQueue), new FrameworkPropertyMetadata(typeof(MultiQueue))); }
		public MultiQueue() { }
	}
}

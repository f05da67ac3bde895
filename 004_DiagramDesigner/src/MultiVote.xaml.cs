/*
 * Defines a ProcessStep subtype with no added members, rendered through a default style registered
 * for its type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for MultiVote.xaml
	/// </summary>
	public partial class MultiVote : ProcessStep
	{
		static MultiVote() { DefaultStyleKeyProperty.OverrideMetadata(typeof(MultiVote), new FrameworkPropertyMetadata(typeof(MultiVote))); }
		public MultiVote() { }
	}
}

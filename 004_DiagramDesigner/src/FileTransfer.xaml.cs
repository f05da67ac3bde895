/*
 * Defines a ProcessStep subtype with no extra members, rendered through a default style keyed to
 * its own type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for FileTransfer.xaml
	/// </summary>
	public class FileTransfer : ProcessStep
	{
		static FileTransfer() { DefaultStyleKeyProperty.OverrideMetadata(typeof(FileTransfer), new FrameworkPropertyMetadata(typeof(FileTransfer))); }
		public FileTransfer() { }
	}
}

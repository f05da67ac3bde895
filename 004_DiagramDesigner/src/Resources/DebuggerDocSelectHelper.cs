/*
 * A Windows Forms list view item whose string form is just its Text, so code calling ToString on
 * it gets the item's visible text.
 */
namespace DiagramDesigner.Resources
{
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Media.TextFormatting;

    /// <summary>
    /// DebuggerDocSelect
    /// </summary>
    public class DebuggerDocSelectHelper : System.Windows.Forms.ListViewItem
    {
        /// <summary>
        /// ToString
        /// </summary>
        public override string ToString()
        {
            return this.Text;
        }
    }
}

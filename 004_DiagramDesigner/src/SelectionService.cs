/*
 * Holds the current selection as a list and mirrors each membership change onto the element's
 * IsSelected flag; SelectItem and SelectAll clear first and then add.
 */
using System.Collections.Generic;
using System.Linq;

namespace DiagramDesigner
{
    /// <summary>
    /// Keeps the selected items and connections of a canvas and their IsSelected flags in step.
    /// </summary>
    public class SelectionService
    {
        readonly DesignerCanvas mCanvas;
        readonly List<ISelectable> mCurrentSelection = new List<ISelectable>();

        public SelectionService(DesignerCanvas canvas)
        {
            mCanvas = canvas;
        }

        public List<ISelectable> CurrentSelection
        {
            get { return mCurrentSelection; }
        }

        public void SelectItem(ISelectable item)
        {
            ClearSelection();
            AddToSelection(item);
        }

        public void AddToSelection(ISelectable item)
        {
            // Adding twice keeps a single entry, but the flag is set either way.
            if (!mCurrentSelection.Contains(item))
                mCurrentSelection.Add(item);
            item.IsSelected = true;
        }

        public void RemoveFromSelection(ISelectable item)
        {
            mCurrentSelection.Remove(item);
            item.IsSelected = false;
        }

        public void ClearSelection()
        {
            // Loops over a copy, so the list may change while flags are reset without breaking the
            // loop; the list is emptied only after every flag is false.
            foreach (ISelectable item in mCurrentSelection.ToList())
                item.IsSelected = false;
            mCurrentSelection.Clear();
        }

        public void SelectAll()
        {
            ClearSelection();
            // Only canvas children that implement ISelectable are selected.
            foreach (ISelectable item in mCanvas.Children.OfType<ISelectable>())
                AddToSelection(item);
        }
    }
}

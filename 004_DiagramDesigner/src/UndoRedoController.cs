/*
 * Records each insert or delete on a canvas as one step holding its elements, and replays steps
 * onto that canvas. New steps go on the undo stack and empty the redo stack; Undo and Redo move
 * one step between the stacks, calling Apply with the direction that reverses or repeats it. Apply
 * clears the canvas selection, orders items against connections, rewires connections to their ends
 * and marks the canvas dirty.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace DiagramDesigner
{
    /// <summary>
    /// Undo and redo of elements added to or removed from a canvas. Each step is the set of elements one user action
    /// added or removed; undoing it does the opposite and moves it to the redo stack.
    /// </summary>
    public class UndoRedoController
    {
        class Step
        {
            /// <summary>
            /// True for a step that added its elements; Undo then removes them and Redo adds them
            /// again.
            /// </summary>
            public bool Inserted;
            /// <summary>
            /// Each step keeps its own canvas, so one controller can hold steps from more than one
            /// canvas.
            /// </summary>
            public DesignerCanvas Canvas;
            public List<UIElement> Elements;
        }

        readonly Stack<Step> mUndo = new Stack<Step>();
        readonly Stack<Step> mRedo = new Stack<Step>();

        public bool CanUndo
        {
            get { return mUndo.Count > 0; }
        }

        public bool CanRedo
        {
            get { return mRedo.Count > 0; }
        }

        public void InsertInUnDoRedoForInsert(UIElement element, DesignerCanvas canvas)
        {
            Push(true, new List<UIElement> { element }, canvas);
        }

        public void InsertInUnDoRedoForDelete(IEnumerable<UIElement> elements, DesignerCanvas canvas)
        {
            Push(false, elements.ToList(), canvas);
        }

        void Push(bool inserted, List<UIElement> elements, DesignerCanvas canvas)
        {
            mUndo.Push(new Step { Inserted = inserted, Canvas = canvas, Elements = elements });
            // A new action makes the undone steps unreachable, so the redo history is dropped.
            mRedo.Clear();
        }

        public void Undo()
        {
            if (mUndo.Count == 0)
                return;
            Step step = mUndo.Pop();
            // An inserted step is undone by removing its elements, a deleted step by adding them
            // back.
            Apply(step, !step.Inserted);
            mRedo.Push(step);
        }

        public void Redo()
        {
            if (mRedo.Count == 0)
                return;
            Step step = mRedo.Pop();
            Apply(step, step.Inserted);
            mUndo.Push(step);
        }

        /// <summary>
        /// Items go in before the connections that join them, and connections come out before their items.
        /// </summary>
        static void Apply(Step step, bool add)
        {
            step.Canvas.SelectionService.ClearSelection();
            // OrderBy is stable and puts non-connections first, so a deleted item A, item B and
            // connection A-B are added back as A, B, then the connection, which re-joins the
            // Connections lists of both ends.
            IEnumerable<UIElement> ordered = step.Elements.OrderBy(e => e is Connection ? 1 : 0);
            if (add)
            {
                foreach (UIElement e in ordered)
                {
                    Connection c = e as Connection;
                    if (c != null)
                    {
                        c.Source.Connections.Add(c);
                        c.Sink.Connections.Add(c);
                    }
                    // Skips elements already on the canvas, so adding never places one twice.
                    if (!step.Canvas.Children.Contains(e))
                        step.Canvas.Children.Add(e);
                }
            }
            else
            {
                // Reversed, so connections come out first and the same step is removed as the
                // connection, then B, then A.
                foreach (UIElement e in ordered.Reverse())
                {
                    Connection c = e as Connection;
                    if (c != null)
                    {
                        c.Source.Connections.Remove(c);
                        c.Sink.Connections.Remove(c);
                    }
                    step.Canvas.Children.Remove(e);
                }
            }
            step.Canvas.IsDirty = true;
        }

        public void ClearStacks()
        {
            mUndo.Clear();
            mRedo.Clear();
        }
    }
}

/*
 * Lays out stencil samples in a styled panel and turns a left-button drag on one of them into a
 * copy drag-and-drop carrying a DragObject. Toolbox wraps items that are not already ToolboxItems
 * in one; the ToolboxItem notes that a press happened and, on a mouse move with the button still
 * down, packs the stencil's type, title and explicit size and starts the drop.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace DiagramDesigner
{
    /// <summary>
    /// A panel of stencils. Each item is an instance of a stencil type; dragging it onto the designer canvas places a
    /// new stencil of that type.
    /// </summary>
    public class Toolbox : ItemsControl
    {
        /// <summary>
        /// 60 by 60 unless a style or markup sets another size.
        /// </summary>
        public static readonly DependencyProperty ItemSizeProperty =
            DependencyProperty.Register("ItemSize", typeof(Size), typeof(Toolbox), new FrameworkPropertyMetadata(new Size(60, 60)));

        static Toolbox()
        {
            DefaultStyleKeyProperty.OverrideMetadata(typeof(Toolbox), new FrameworkPropertyMetadata(typeof(Toolbox)));
        }

        public Size ItemSize
        {
            get { return (Size)GetValue(ItemSizeProperty); }
            set { SetValue(ItemSizeProperty, value); }
        }

        protected override DependencyObject GetContainerForItemOverride()
        {
            return new ToolboxItem();
        }

        /// <summary>
        /// Items that already are ToolboxItems serve as their own container; anything else gets
        /// wrapped by the override above.
        /// </summary>
        protected override bool IsItemItsOwnContainerOverride(object item)
        {
            return item is ToolboxItem;
        }
    }

    /// <summary>
    /// What a toolbox drag carries: the stencil type, and the title the new stencil starts with.
    /// </summary>
    public class DragObject
    {
        public Type StencilType { get; set; }
        public string TitleText { get; set; }
        public Size? DesiredSize { get; set; }
    }

    public class ToolboxItem : ContentControl
    {
        Point? mDragStartPoint;

        static ToolboxItem()
        {
            DefaultStyleKeyProperty.OverrideMetadata(typeof(ToolboxItem), new FrameworkPropertyMetadata(typeof(ToolboxItem)));
        }

        protected override void OnPreviewMouseDown(MouseButtonEventArgs e)
        {
            base.OnPreviewMouseDown(e);
            // Set on every press; the point only marks that a drag may begin and is not compared
            // with later positions.
            mDragStartPoint = e.GetPosition(this);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Releasing the button cancels the pending drag, so moving afterwards starts nothing.
            if (e.LeftButton != MouseButtonState.Pressed)
                mDragStartPoint = null;
            if (mDragStartPoint.HasValue && Content != null)
            {
                ProcessStep step = Content as ProcessStep;
                DragObject dragObject = new DragObject
                {
                    StencilType = Content.GetType(),
                    TitleText = step != null ? step.TitleText : null
                };
                FrameworkElement content = Content as FrameworkElement;
                // Width and Height are NaN unless set explicitly, so a size travels only when both
                // were given.
                if (content != null && !double.IsNaN(content.Width) && !double.IsNaN(content.Height))
                    dragObject.DesiredSize = new Size(content.Width, content.Height);
                // DoDragDrop does not return until the drop ends; clearing the start point
                // afterwards stops the same press from starting a second drag.
                DragDrop.DoDragDrop(this, new DataObject(typeof(DragObject), dragObject), DragDropEffects.Copy);
                mDragStartPoint = null;
                e.Handled = true;
            }
        }
    }
}

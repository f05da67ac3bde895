/*
 * Defines a WPF control whose five settings are dependency properties, so they can be bound and
 * styled and carry defaults. The static constructor registers each property once with its default
 * value. It also points the default style key at this type, so WPF looks for a style keyed by
 * RichText to give the control its look. Each CLR property only forwards to GetValue or SetValue
 * and casts the stored object back to its declared type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner.Controls
{
    public class RichText : Control
    {
        public static readonly DependencyProperty StencilKeyProperty;

        public static readonly DependencyProperty DesignerKeyProperty;

        public static readonly DependencyProperty CornerRadiusProperty;

        public static readonly DependencyProperty TitleTextProperty;

        public static readonly DependencyProperty NotesProperty;

        public string StencilKey
        {
            get
            {
                // The cast holds because registration with typeof(string) makes WPF reject values
                // of other types, so the stored value is a string or null.
                return (string)GetValue(StencilKeyProperty);
            }
            set
            {
                SetValue(StencilKeyProperty, value);
            }
        }

        public string DesignerKey
        {
            get
            {
                return (string)GetValue(DesignerKeyProperty);
            }
            set
            {
                SetValue(DesignerKeyProperty, value);
            }
        }

        public CornerRadius CornerRadius
        {
            get
            {
                return (CornerRadius)GetValue(CornerRadiusProperty);
            }
            set
            {
                SetValue(CornerRadiusProperty, value);
            }
        }

        public string TitleText
        {
            get
            {
                return (string)GetValue(TitleTextProperty);
            }
            set
            {
                SetValue(TitleTextProperty, value);
            }
        }

        public string Notes
        {
            get
            {
                return (string)GetValue(NotesProperty);
            }
            set
            {
                SetValue(NotesProperty, value);
            }
        }

        /// <summary>
        /// Runs once before the type is first used, so the static fields are assigned before any
        /// accessor reads them.
        /// </summary>
        static RichText()
        {
            StencilKeyProperty = DependencyProperty.Register("StencilKey", typeof(string), typeof(RichText), new UIPropertyMetadata("RichTextStencil"));
            DesignerKeyProperty = DependencyProperty.Register("DesignerKey", typeof(string), typeof(RichText), new UIPropertyMetadata("RichTextDesignerItem"));
            // The default must be a CornerRadius to match the registered type, or Register throws;
            // zero gives square corners.
            CornerRadiusProperty = DependencyProperty.Register("CornerRadius", typeof(CornerRadius), typeof(RichText), new UIPropertyMetadata(new CornerRadius(0.0)));
            TitleTextProperty = DependencyProperty.Register("TitleText", typeof(string), typeof(RichText), new UIPropertyMetadata("Text"));
            NotesProperty = DependencyProperty.Register("Notes", typeof(string), typeof(RichText), new UIPropertyMetadata("Text..."));
            // Without this override the control keeps Control's style key and shows no template of
            // its own.
            DefaultStyleKeyProperty.OverrideMetadata(typeof(RichText), new FrameworkPropertyMetadata(typeof(RichText)));
        }
    }
}

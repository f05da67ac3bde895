/*
 * A WPF control with no code-behind visuals: it holds title, description, image data and a lock
 * flag as dependency properties so that templates, styles and bindings can read and set them. The
 * static constructor points the default style key at this type, so the control's look comes from a
 * theme style keyed on Picture.
 */
using FBDiagramDesigner;
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner.Controls
{
    public class Picture : Control
    {
        #region Dependency properties

        public static readonly DependencyProperty TitleTextProperty =
            DependencyProperty.Register("TitleText", typeof(string), typeof(Picture),
                new UIPropertyMetadata(string.Empty));

        public static readonly DependencyProperty DescriptionTextProperty =
            DependencyProperty.Register("DescriptionText", typeof(string), typeof(Picture),
                new UIPropertyMetadata(string.Empty));

        /// <summary>
        /// The image data is held as a plain string, not as an image source, so any conversion to a
        /// picture has to happen in the template or in bindings; it defaults to an empty string.
        /// </summary>
        public static readonly DependencyProperty ImageDataProperty =
            DependencyProperty.Register("ImageData", typeof(string), typeof(Picture),
                new UIPropertyMetadata(string.Empty));

        public static readonly DependencyProperty LockedProperty =
            DependencyProperty.Register("Locked", typeof(bool), typeof(Picture),
                new UIPropertyMetadata(false));

        #endregion // Dependency properties

        #region Public Properties

        public string TitleText
        {
            get { return (string)GetValue(TitleTextProperty); }
            set { SetValue(TitleTextProperty, value); }
        }

        public string DescriptionText
        {
            get { return (string)GetValue(DescriptionTextProperty); }
            set { SetValue(DescriptionTextProperty, value); }
        }

        public string ImageData
        {
            get { return (string)GetValue(ImageDataProperty); }
            set { SetValue(ImageDataProperty, value); }
        }

        public bool Locked
        {
            get { return (bool)GetValue(LockedProperty); }
            set { SetValue(LockedProperty, value); }
        }

        #endregion // Public Properties

        /// <summary>
        /// Overriding the default style key makes WPF look up a style for Picture instead of
        /// inheriting the one for Control; with no such style in the theme, the control renders
        /// nothing.
        /// </summary>
        static Picture()
        {
            DefaultStyleKeyProperty.OverrideMetadata(typeof(Picture), new FrameworkPropertyMetadata(typeof(Picture)));
        }
    }
}

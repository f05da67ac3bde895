using System.Windows;

namespace DiagramDesigner
{
    /// <summary>
    /// The designer's application object. The host creates it once (see DiagramDesignerApplicationSingleton in 009) so
    /// the styles in App.xaml apply to the designer windows.
    /// </summary>
    public partial class App : Application
    {
    }
}

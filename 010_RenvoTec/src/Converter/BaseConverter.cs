/*
 * Lets derived converters be used directly as XAML markup extensions: ProvideValue returns the
 * converter instance itself.
 */
using System;
using System.Windows.Markup;

namespace RenvoTec.Converter
{
    public abstract class BaseConverter : MarkupExtension
    {
        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            return this;
        }
    }
}

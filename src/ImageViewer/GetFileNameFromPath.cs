/*
 * A one-way WPF binding converter that turns a path string into its final file-name part; a null
 * value converts to null, and converting back always yields null.
 */
using System;
using System.IO;
using System.Windows.Data;
using System.Globalization;

namespace ImageViewer
{
    [ValueConversion(typeof(string), typeof(string))]
    public class GetFileNameFromPath : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value != null)
            {
                return Path.GetFileName(value.ToString());
            }
            return null;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return null;
        }
    }
}

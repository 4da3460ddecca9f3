/*
 * A WPF value converter that picks an icon for a path string: a disk drive icon for drive-like
 * strings, otherwise a closed folder icon. It exposes a shared static instance and does not
 * support converting back.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Data;
using System.Windows.Media.Imaging;

namespace ImageViewer
{
    class IconClass : IValueConverter
    {
        static public IconClass iClass = new IconClass();

        public Object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Only strings of at most two characters that contain a colon count as drives: "C:"
            // gets the drive icon, while "C:\" (three characters) gets the folder icon.
            if (((string)value).Contains(":") && !((value as String).Length > 2))
            {
                Uri uriSource = new Uri("pack://application:,,,/Images/diskDrives.ico");
                var bitmap = new BitmapImage(uriSource);

                return bitmap;
            }
            else
            {
                Uri uriSource = new Uri("pack://application:,,,/Images/folderClosed.ico");
                var bitmap = new BitmapImage(uriSource);

                return bitmap;
            }
        }

        public Object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("Cannot convert back");
        }
    }
}

/*
 * A one-way WPF binding converter that turns a Point3D into a Vector3D with the same X, Y and Z.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media.Media3D;

namespace ImageViewer
{
    /// <summary>
    /// ImageThumbnailClass 的燈光方向是 Point3D，SpotLight.Direction 要 Vector3D
    /// </summary>
    [ValueConversion(typeof(Point3D), typeof(Vector3D))]
    public class Point3DToVector3D : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return (Vector3D)(Point3D)value;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Returns null, so nothing is written back to the source.
            return null;
        }
    }
}

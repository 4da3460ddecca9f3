/*
 * Lets the base reader show common still-image formats: it reports the image extensions it
 * handles, and opens a file as a generic item whose view is a WPF Image loaded from that path.
 */
using System;

using System.Windows;
using System.Windows.Media.Imaging;
using System.Windows.Controls;

using BaseReaderPluginInterfaces;

namespace ImageViewer
{
    public class ImageViewer : IBaseReaderPlugin
    {
        public String[] SupportedExtensions
        {
            get { return m_SupportedExt; }
        }

        public String Name
        {
            get { return "ImageViewer"; }
        }

        public String Description
        {
            get { return "Standard pictures formats"; }
        }

        public IBaseReaderItem OpenFile(String _FilePath)
        {
            GenericBaseReaderItem item = new GenericBaseReaderItem();
            // The path must be absolute, because the Uri constructor throws on a relative string.
            item.ViewItem = new System.Windows.Controls.Image() { Source = new BitmapImage( new System.Uri(_FilePath))};
            return item;
        }

        public void OnFileSelected( IBaseReaderItem _SelectedItem )
        {
        }

        public void OnFileClosed( IBaseReaderItem _SelectedItem )
        {
        }

        /// <summary>
        /// Each entry is lower case with its leading dot.
        /// </summary>
        private String[] m_SupportedExt = { ".bmp", ".png", ".jpg", ".jpeg", ".gif", ".ico", ".wdp", ".tiff", ".tif" };
    }
}

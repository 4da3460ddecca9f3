using System.Windows.Controls;

namespace ViewModel
{
    /// <summary>
    /// A picture in the browser's lists: its path and name, its size, and the Image that shows it.
    /// </summary>
    public class ImageSet
    {
        public string ImagePath { get; set; }
        public string ImageName { get; set; }
        public int ImageWidth { get; set; }
        public int ImageHeight { get; set; }
        public Image ImageFile { get; set; }
    }
}

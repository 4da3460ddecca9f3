/*
 * Hosts the image viewer and the thumbnail browser in one grid and keeps the state they share: the
 * path list, a flag that the list was replaced and the current index. Both controls are created
 * once and hidden. Switching hides one and shows the other, and each control's visibility change
 * reads or writes the shared index. A start-up path opens the viewer on the folder's list; without
 * one, the thumbnails open.
 */
using System.Windows;

namespace ImageViewer
{
    /// <summary>
    /// MainWindow.xaml 的互動邏輯：承載圖片顯示控件和縮略圖控件，並保存兩者共用的圖片列表
    /// </summary>
    public partial class MainWindow
    {
        /// <summary>
        /// 圖片路徑列表（以 ref 傳給 StaticFunction.OpenImageFile）
        /// </summary>
        public string[] _public_ImagePathCollection;

        /// <summary>
        /// 列表已更換，縮略圖需要重建
        /// </summary>
        public bool _public_ImagePathCollectionIsChanged;

        /// <summary>
        /// 兩個控件之間傳遞的當前圖片序號
        /// </summary>
        public int _public_ImageDisplayerImageThumbnailSelectedIndex;

        /// <summary>
        /// Created once in the constructor and only hidden or shown later, so each keeps its state
        /// across switches.
        /// </summary>
        private readonly ImageDisplayer _private_ImageDisplayer;
        private readonly ImageThumbnail _private_ImageThumbnail;

        /// <param name="_parameter_ImagePath">啟動時打開的圖片，可為 null</param>
        public MainWindow(string _parameter_ImagePath)
        {
            InitializeComponent();

            // Both start collapsed, so the first Open…Control call below is what makes one of them
            // visible.
            _private_ImageDisplayer = new ImageDisplayer(this) { Visibility = Visibility.Collapsed };
            _private_ImageThumbnail = new ImageThumbnail(this) { Visibility = Visibility.Collapsed };
            MainWindowGrid.Children.Add(_private_ImageDisplayer);
            MainWindowGrid.Children.Add(_private_ImageThumbnail);

            if (_parameter_ImagePath != null)
            {
                // The list is built from the start-up path, and index 0 is the image the viewer
                // shows first.
                _public_ImagePathCollection = StaticFunction.GetFileNames(_parameter_ImagePath);
                _public_ImagePathCollectionIsChanged = true;
                _public_ImageDisplayerImageThumbnailSelectedIndex = 0;
                OpenImageDisplayerControl();
            }
            else
            {
                OpenImageThumbnailControl();
            }
        }

        /// <summary>
        /// 最大化與還原之間切換
        /// </summary>
        internal void ChangeWindowState()
        {
            // Any state other than Maximized, including Minimized, becomes Maximized.
            WindowState = WindowState == WindowState.Maximized ? WindowState.Normal : WindowState.Maximized;
        }

        /// <summary>
        /// 切換到圖片顯示控件；先隱藏的控件寫出當前序號，後顯示的控件讀入
        /// </summary>
        internal void OpenImageDisplayerControl()
        {
            _private_ImageThumbnail.Visibility = Visibility.Collapsed;
            _private_ImageDisplayer.Visibility = Visibility.Visible;
            // Focus is given to the control just shown, so its key presses are handled there.
            _private_ImageDisplayer.Focus();
        }

        /// <summary>
        /// 切換到縮略圖控件
        /// </summary>
        internal void OpenImageThumbnailControl()
        {
            _private_ImageDisplayer.Visibility = Visibility.Collapsed;
            _private_ImageThumbnail.Visibility = Visibility.Visible;
            // Same order as above: the viewer is hidden first and can write out its index before
            // the thumbnails become visible.
            _private_ImageThumbnail.Focus();
        }
    }
}

/*
 * Handles input for the image view and the controls around it, and hands most actions to an
 * ImageDisplayerClass object, which is also the binding DataContext. When the image is shown at
 * native size (Stretch.None), arrow keys, Ctrl+arrows and left-button dragging move the
 * ScrollViewer's offsets directly. The mouse wheel, page buttons, frame buttons and rotate buttons
 * only forward calls to the data object. The image list column can be collapsed, and the width it
 * had is remembered and restored when it is shown again. Two Point fields hold the drag anchor
 * between mouse events.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using Microsoft.Win32;

namespace ImageViewer
{
    /// <summary>
    /// ImageDisplayer.xaml 的互動邏輯
    /// </summary>
    public partial class ImageDisplayer
    {
        #region - Private -



        # region - 鼠標狀態 -

        /// <summary>
        /// 存放鼠標點按時的位置
        /// </summary>
        private Point _private_ImageMouseLastPositionPoint = new Point(0.0, 0.0);
        
        /// <summary>
        /// 存放鼠標移動時的位置
        /// </summary>
        private Point _private_ImageMousePositionPoint = new Point(0.0, 0.0);

        # endregion

        # endregion

        #region - ImageDisplayerData -

        /// <summary>
        /// 存儲類
        /// </summary>
        private readonly ImageDisplayerClass _private_ImageDisplayerData;

        #endregion

        #region - XAML 控件存儲 -

        # region - 列表展開 -

        /// <summary>
        /// Widths reapplied when the list is shown again: 150 px for the list and 3 px for the
        /// splitter until the user first hides the list, and after that whatever the columns
        /// measured at the moment they were hidden.
        /// </summary>
        private GridLength _ImageDisplayerImageListColumnWidth = new GridLength(150, GridUnitType.Pixel);
        private GridLength _ImageDisplayerSplitterColumnWidth = new GridLength(3, GridUnitType.Pixel);

        # endregion

        # endregion


        /// <summary>
        /// 繪圖控件
        /// </summary>
        /// <param name="_parameter_ParentWindow">父級窗口</param>
        public ImageDisplayer(MainWindow _parameter_ParentWindow)
        {
            InitializeComponent();
            // The data object gets the parent window so it can act on it, for example in
            // ChangeParentWindowState. It is set as DataContext after InitializeComponent so the
            // XAML bindings resolve against it.
            _private_ImageDisplayerData = new ImageDisplayerClass(_parameter_ParentWindow);
            DataContext = _private_ImageDisplayerData;
        }


        #region - 控件直接事件操作 -

        #region - 鍵盤控制 -

        /// <summary>
        /// 快捷鍵操作屏蔽
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void UserControl_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Arrow keys scroll only while the image is at native size. Without Ctrl each press
            // moves 10 px, for example HorizontalOffset 40 becomes 50 on Right. With Ctrl the view
            // jumps to that edge.
            switch (e.Key)
            {
                case Key.Tab:
                    // Keeps keyboard focus on this control. Because the key is marked handled
                    // below, normal Tab navigation never happens.
                    Focus();
                    break;
                case Key.Right:
                    if (ImageDisplayerPad.Stretch == Stretch.None)
                    {
                        if (e.KeyboardDevice.Modifiers == ModifierKeys.Control)
                        {
                            ImageDisplayerBox.ScrollToRightEnd();
                        }
                        else
                        {
                            ImageDisplayerBox.ScrollToHorizontalOffset(ImageDisplayerBox.HorizontalOffset + 10.0);
                        }
                    }
                    break;
                case Key.Left:
                    if (ImageDisplayerPad.Stretch == Stretch.None)
                    {
                        if (e.KeyboardDevice.Modifiers == ModifierKeys.Control)
                        {
                            ImageDisplayerBox.ScrollToLeftEnd();
                        }
                        else
                        {
                            ImageDisplayerBox.ScrollToHorizontalOffset(ImageDisplayerBox.HorizontalOffset - 10.0);
                        }
                    }
                    break;
                case Key.Up:
                    if (ImageDisplayerPad.Stretch == Stretch.None)
                    {
                        if (e.KeyboardDevice.Modifiers == ModifierKeys.Control)
                        {
                            ImageDisplayerBox.ScrollToTop();
                        }
                        else
                        {
                            ImageDisplayerBox.ScrollToVerticalOffset(ImageDisplayerBox.VerticalOffset - 10.0);
                        }
                    }
                    break;
                case Key.Down:
                    if (ImageDisplayerPad.Stretch == Stretch.None)
                    {
                        if (e.KeyboardDevice.Modifiers == ModifierKeys.Control)
                        {
                            ImageDisplayerBox.ScrollToBottom();
                        }
                        else
                        {
                            ImageDisplayerBox.ScrollToVerticalOffset(ImageDisplayerBox.VerticalOffset + 10.0);
                        }
                    }
                    break;
                case Key.C:
                    // Plain C without Ctrl does nothing and is not forwarded to the data object.
                    // Arrow keys are also swallowed when the image is stretched.
                    if (e.KeyboardDevice.Modifiers == ModifierKeys.Control)
                    {
                        if (ImageDisplayerFilePath.SelectionLength > 0)
                        {
                            Clipboard.SetText(ImageDisplayerFilePath.SelectedText);
                        }
                    }
                    break;
                default:
                    // Every other key goes to the data object, which decides what it means.
                    _private_ImageDisplayerData.KeyDown(e.Key);
                    break;
            }
            // Every key is marked handled in this preview handler. Child controls, such as the
            // path text box and the ScrollViewer's own key scrolling, therefore never receive it.
            e.Handled = true;
        }

        #endregion

        #region - 按鈕事件 -

        private void ImageDisplayerOpenFile_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.OpenImageFile();
        }

        private void ImageDisplayerOpenImageThumbnail_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.TurnToImageThumbnailControl();
        }

        private void ImageDisplayerFilePathCopy_Click(object sender, RoutedEventArgs e)
        {
            if (ImageDisplayerFilePath.SelectedText.Length > 0)
            {
                Clipboard.SetText(ImageDisplayerFilePath.SelectedText);
            }
        }
        
        /// <summary>
        /// 查看上一張图片
        /// </summary>
        private void ImagePageUp_Click(object sender, RoutedEventArgs e)
        {
            // Passes +1, while the next-image button passes -1. Wheel scrolling passes the raw
            // Delta to the same method.
            _private_ImageDisplayerData.ChangeCurrentImage(1);
        }

        /// <summary>
        /// 查看下一張图片
        /// </summary>
        private void ImagePageDown_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.ChangeCurrentImage(-1);
        }

        #endregion

        #region - 鼠標事件 -

        /// <summary>
        /// 右鍵單擊事件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageDisplayer_MouseRightButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A double right-click changes the parent window's state. A single right-click only
            // takes focus.
            if (e.ClickCount > 1)
            {
                _private_ImageDisplayerData.ChangeParentWindowState();
            }
            Focus();
        }

        /// <summary>
        /// 左鍵單擊事件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageDisplayer_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A double left-click switches to the thumbnail view. A single click records where the
            // drag starts, which MouseMove reads.
            if (e.ClickCount > 1)
            {
                _private_ImageDisplayerData.TurnToImageThumbnailControl();
            }
            else
            {
                _private_ImageMouseLastPositionPoint = e.GetPosition(this);
            }
            Focus();
            e.Handled = true;
        }

        /// <summary>
        /// 鼠標移動事件，實現拖動效果
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageDisplayer_MouseMove(object sender, MouseEventArgs e)
        {
            Focus();
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                if (ImageDisplayerPad.Stretch == Stretch.None)
                {
                    // The offset changes by anchor minus current position. With anchor X=100 and
                    // cursor X=80, HorizontalOffset grows by 20, so the image follows the cursor.
                    _private_ImageMousePositionPoint = e.GetPosition(this);
                    ImageDisplayerBox.ScrollToHorizontalOffset(ImageDisplayerBox.HorizontalOffset + _private_ImageMouseLastPositionPoint.X - _private_ImageMousePositionPoint.X);
                    ImageDisplayerBox.ScrollToVerticalOffset(ImageDisplayerBox.VerticalOffset + _private_ImageMouseLastPositionPoint.Y - _private_ImageMousePositionPoint.Y);
                    // The anchor moves to the current point, so each move scrolls only by the
                    // distance since the previous move, not since the click.
                    _private_ImageMouseLastPositionPoint = e.GetPosition(this);
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// 鼠標滾輪切換照片或是修改帧序列
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageDisplayer_MouseWheel(object sender, MouseWheelEventArgs e)
        {
            // With the right button held, the wheel steps frames: up (Delta > 0) goes to the
            // previous frame and down to the next. Otherwise the wheel's Delta, typically ±120 per
            // notch, is passed unchanged to ChangeCurrentImage.
            if (e.RightButton == MouseButtonState.Pressed)
            {
                if (e.Delta > 0)
                {
                    _private_ImageDisplayerData.PreviousFrame();
                }
                else
                {
                    _private_ImageDisplayerData.NextFrame();
                }
            }
            else
            {
                _private_ImageDisplayerData.ChangeCurrentImage(e.Delta);
            }
            Focus();
            e.Handled = true;
        }

        #endregion

        #region - GIF 序列 -

        /// <summary>
        /// 帧序列減
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageFrameIndexDisplayerSub_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.PreviousFrame();
        }
        
        /// <summary>
        /// 帧序列加
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageFrameIndexDisplayerAdd_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.NextFrame();
        }
        
        #endregion

        #region - 選項切換 -

        /// <summary>
        /// 圖片左旋轉
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageRotateL_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.RotateL();
        }
        
        /// <summary>
        /// 圖片右旋轉
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImageRotateR_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageDisplayerData.RotateR();
        }

        private void ImageDisplayerFilePath_SelectionChanged(object sender, RoutedEventArgs e)
        {
            // The copy button is visible only while part of the path is selected.
            if (ImageDisplayerFilePath.SelectionLength > 0)
            {
                ImageDisplayerFilePathCopy.Visibility = Visibility.Visible;
            }
            else
            {
                ImageDisplayerFilePathCopy.Visibility = Visibility.Collapsed;
            }
        }

        private void ImageList_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (ImageList.ItemsSource != null && ImageList.Items.Count > 0)
            {
                // Moves the list's current item to match the selection and scrolls it into view.
                // The checks skip the -1 "no item" positions, and skip the move when the two
                // already match.
                if (ImageList.Items.CurrentPosition >= 0 && ImageList.SelectedIndex >= 0 && ImageList.Items.CurrentPosition != ImageList.SelectedIndex)
                {
                    ImageList.Items.MoveCurrentToPosition(ImageList.SelectedIndex);
                    ImageList.ScrollIntoView(ImageList.Items.CurrentItem);
                }
                if (ImageDisplayerPad.Stretch == Stretch.None)
                {
                    // If the old scroll position would leave the viewport past the edge of the
                    // newly shown image, the view resets to the top-left. For example, offset 500
                    // plus viewport width 800 is more than an image width of 1000.
                    if (ImageDisplayerBox.HorizontalOffset + ImageDisplayerBox.ActualWidth > ImageDisplayerPad.ActualWidth || ImageDisplayerBox.VerticalOffset + ImageDisplayerBox.ActualHeight > ImageDisplayerPad.ActualHeight)
                    {
                        ImageDisplayerBox.ScrollToVerticalOffset(0.0);
                        ImageDisplayerBox.ScrollToHorizontalOffset(0.0);
                    }
                }
            }
        }
        
        /// <summary>
        /// Precondition: the background must be a SolidColorBrush and the resource must hold a
        /// Color, or these casts throw.
        /// </summary>
        private void ImageDisplayerPadBackgroundColorSelect_Checked(object sender, RoutedEventArgs e)
        {
            ((System.Windows.Media.SolidColorBrush)ImageDisplayerBoxBackground.Background).Color = (System.Windows.Media.Color)Application.Current.Resources["ColorLight"];
        }

        private void ImageDisplayerPadBackgroundColorSelect_Unchecked(object sender, RoutedEventArgs e)
        {
            ((System.Windows.Media.SolidColorBrush) ImageDisplayerBoxBackground.Background).Color = (System.Windows.Media.Color)Application.Current.Resources["ColorPadBackground"];
        }

        private void ImageListSwitch_Checked(object sender, RoutedEventArgs e)
        {
            ImageDisplayerImageListColumnWidth.Width = _ImageDisplayerImageListColumnWidth;
            ImageDisplayerSplitterColumnWidth.Width = _ImageDisplayerSplitterColumnWidth;
        }

        private void ImageListSwitch_Unchecked(object sender, RoutedEventArgs e)
        {
            // The current widths, including any width set with the splitter, are saved before
            // being set to zero. Reversing the order would save 0, and the list would stay hidden
            // when checked again.
            _ImageDisplayerImageListColumnWidth = ImageDisplayerImageListColumnWidth.Width;
            _ImageDisplayerSplitterColumnWidth = ImageDisplayerSplitterColumnWidth.Width;
            ImageDisplayerImageListColumnWidth.Width = new GridLength(0.0, GridUnitType.Pixel);
            ImageDisplayerSplitterColumnWidth.Width = new GridLength(0.0, GridUnitType.Pixel);
        }

        private void ImageDisplayerGridSplitter_PreviewMouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // Releasing the left button more than 3 px to the right of the splitter's left edge
            // widens the list column to its MaxWidth. At X=2 nothing changes, and at X=10 the
            // column grows.
            if (e.GetPosition(ImageDisplayerGridSplitter).X > 3.0)
            {
                ImageDisplayerImageListColumnWidth.Width = new GridLength(ImageDisplayerImageListColumnWidth.MaxWidth, GridUnitType.Pixel);
                e.Handled = true;
            }
        }

        #endregion

        #endregion
    }
}

/*
 * Code-behind for a thumbnail view control: it builds an ImageThumbnailClass tied to its parent
 * window, makes it the data context, and hosts that object's desktop element. Most mouse, keyboard
 * and button events are forwarded to that object, and the control refocuses itself after mouse
 * input so key presses keep reaching it. The slider and info panels mark their own mouse moves and
 * clicks as handled, and two handlers recolor the shared pad background brush in application
 * resources.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Media.Effects;

namespace ImageViewer
{
    public partial class ImageThumbnail : UserControl
    {
        /// <summary>
        /// Holds the state and behavior for this view; created once in the constructor and used by
        /// every handler below.
        /// </summary>
        private ImageThumbnailClass _private_ImageThumbnailData;

        public ImageThumbnail(MainWindow _parameter_ParentWindow)
        {
            InitializeComponent();
            _private_ImageThumbnailData = new ImageThumbnailClass(_parameter_ParentWindow);
            // XAML bindings on this control resolve against the data object from here on.
            this.DataContext = _private_ImageThumbnailData;
            ImageThumbnailDesktopBox.Children.Add(_private_ImageThumbnailData.ImageThumbnailDesktop);
        }

        private void UserControl_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            _private_ImageThumbnailData.KeyDown(e.Key);
            // Marked handled in the tunneling preview event, so each key press is consumed here
            // before child controls or the bubbling KeyDown see it.
            e.Handled = true;
        }

        private void ImageThumbnailOpenFile_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageThumbnailData.OpenImageFile();
        }

        private void ImageInfoDisplayerOn_Click(object sender, RoutedEventArgs e)
        {
            // Pins the info panel open at the info box's current rendered height.
            _private_ImageThumbnailData.ImageInfoDisplayerFixedSwitch(true, ImageInfoBox.ActualHeight);
        }

        private void ImageInfoDisplayerOff_Click(object sender, RoutedEventArgs e)
        {
            // Unpins the panel, passing 30 as its height.
            _private_ImageThumbnailData.ImageInfoDisplayerFixedSwitch(false, 30);
        }

        private void ImageThumbnailControl_MouseMove(object sender, MouseEventArgs e)
        {
            // Drags only while the left button is held; X is relative to this control and pairs
            // with the start X recorded on a single left click.
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                _private_ImageThumbnailData.MoveHorizontalPosition(e.GetPosition(this).X);
            }
            // Refocusing keeps the PreviewKeyDown handler receiving key presses after mouse
            // interaction.
            this.Focus();
        }

        private void ImageThumbnailControl_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // ClickCount of 2 or more switches to the displayer; a single click only records the
            // starting X for a following drag.
            if (e.ClickCount > 1)
            {
                _private_ImageThumbnailData.TurnToImageDisplayerControl();
            }
            else
            {
                _private_ImageThumbnailData.SetLastHorizontalPosition(e.GetPosition(this).X);
            }
            this.Focus();
        }

        private void ImageThumbnailControl_MouseRightButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Only a right double click changes the parent window's state; a single right click
            // just refocuses.
            if (e.ClickCount > 1)
            {
                _private_ImageThumbnailData.ChangeParentWindowState();
            }
            this.Focus();
        }

        private void ImageThumbnailControl_MouseWheel(object sender, MouseWheelEventArgs e)
        {
            _private_ImageThumbnailData.CameraUpDown(e.Delta);
            this.Focus();
        }

        private void ImageThumbnailIndexSlider_MouseMove(object sender, MouseEventArgs e)
        {
            // Handled so moving over the slider does not bubble up to the control's drag handling.
            e.Handled = true;
        }

        private void ImageThumbnailIndexSlider_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (e.RightButton == MouseButtonState.Pressed)
            {
                ImageThumbnailIndexSliderStoryboard.Begin();
                // SkipToFill jumps the storyboard straight to its end state, so the right click
                // takes effect with no visible animation.
                ImageThumbnailIndexSliderStoryboard.SkipToFill();
            }
            // Handled so clicks on the slider don't bubble to the control's click handlers.
            e.Handled = true;
        }

        private void ImageInfoDisplayer_MouseEnter(object sender, MouseEventArgs e)
        {
            _private_ImageThumbnailData.CreateImageInfo();
        }

        private void ImageInfoDisplayer_MouseLeave(object sender, MouseEventArgs e)
        {
            // Info stays while the panel is pinned; otherwise it is cleared when the pointer
            // leaves.
            if (_private_ImageThumbnailData.ImageInfoDisplayerIsFixed == false)
            {
                _private_ImageThumbnailData.ClearImageInfo();
            }
        }

        private void ImageInfoDisplayer_MouseMove(object sender, MouseEventArgs e)
        {
            e.Handled = true;
        }

        private void ImageInfoDisplayer_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (e.RightButton == MouseButtonState.Pressed)
            {
                ImageInfoDisplayerStoryboard.Begin();
                ImageInfoDisplayerStoryboard.SkipToFill();
            }
            e.Handled = true;
        }

        private void ImageThumbnailOpenImageDisplayer_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageThumbnailData.TurnToImageDisplayerControl();
        }

        private void ImageThumbnailLastGroup_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageThumbnailData.ImageThumbnailChangeGroupPrevious();
        }

        private void ImageThumbnailNextGroup_Click(object sender, RoutedEventArgs e)
        {
            _private_ImageThumbnailData.ImageThumbnailChangeGroupNext();
        }

        private void ImageInfoBox_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // Only when the panel is fully shown (opacity exactly 1) does its height follow the
            // box's new size; the storyboard is then replayed to its end state.
            if (_private_ImageThumbnailData.ImageInfoDisplayerOpacity == 1d)
            {
                _private_ImageThumbnailData.ChangeImageInfoDisplayerHeight(ImageInfoBox.ActualHeight);
                ImageInfoDisplayerStoryboard.Begin();
                ImageInfoDisplayerStoryboard.SkipToFill();
            }
        }

        // Background Color
        private void White_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // White
            ((System.Windows.Media.SolidColorBrush)Application.Current.Resources["BrushPadBackground"]).Color = (System.Windows.Media.Color)Application.Current.Resources["ColorLight"];
            // Sets the color on the brush object held in application resources, so elements
            // referencing that brush see the new color.
            e.Handled = true;
        }

        private void Black_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Black
            ((System.Windows.Media.SolidColorBrush)Application.Current.Resources["BrushPadBackground"]).Color = (System.Windows.Media.Color)Application.Current.Resources["ColorPadBackground"];
            e.Handled = true;
        }
    }
}

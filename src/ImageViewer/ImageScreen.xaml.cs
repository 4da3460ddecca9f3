/*
 * A full-window viewer for one image picked from a list box, with left-drag panning, wheel
 * zooming, wrap-around browsing with Left and Right, and a natural-size mode with Up and Down. The
 * constructor copies the list box items into imageList and finds the index of the passed image,
 * which limit then steps through. Each load tries the image as an absolute URI first and, if that
 * throws, reads the file through a FileStream with OnLoad caching. Pan and zoom live only in
 * mainImage.RenderTransform, and original holds the matrix that resetImage restores.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.IO;
using ViewModel;

namespace ImageViewer
{
    /// <summary>
    /// Interaction logic for ImageScreen.xaml
    /// </summary>
    public partial class ImageScreen : Window
    {
        /// <summary>
        /// The list box whose items are browsed, and the image from it that opens the viewer.
        /// </summary>
        private ListBox listBox;
        private Image image;

        /// <summary>
        /// Index in imageList of the shown image. If the constructor finds no match, it is left
        /// equal to imageList.Count.
        /// </summary>
        private int listPosition = 0;
        private int listSize = 0;
        /// <summary>
        /// Transform offset of the image at the moment the drag started.
        /// </summary>
        private Point origin;
        /// <summary>
        /// Mouse position relative to ImageBorder at the moment the drag started.
        /// </summary>
        private Point start;
        /// <summary>
        /// Matrix that resetImage restores. It is captured in the constructor and captured again
        /// after Up or Down.
        /// </summary>
        private Matrix original = new Matrix();
        private ObservableCollection<ImageSet> imageList = new ObservableCollection<ImageSet>();

        public ImageScreen(ListBox listBox, Image image)
        {
            InitializeComponent();
            this.listBox = listBox;
            this.image = image;

            this.ImageScrollViewer.HorizontalScrollBarVisibility = ScrollBarVisibility.Disabled;
            this.ImageScrollViewer.VerticalScrollBarVisibility = ScrollBarVisibility.Disabled;

            this.ImageBorder.Width = image.Width;
            this.ImageBorder.Height = image.Height;

            // Captured before any pan or zoom, so resetImage returns the image to its starting
            // transform.
            original = mainImage.RenderTransform.Value;
            loadImage(listBox);
            Console.WriteLine("listPos: " + listPosition);

            mainImage.MouseLeftButtonDown += new MouseButtonEventHandler(image_MouseLeftButtonDown);
            mainImage.MouseLeftButtonUp += new MouseButtonEventHandler(image_MouseLeftButtonUp);
            mainImage.MouseMove += new MouseEventHandler(image_MouseMove);
        }

        private void image_MouseMove(object sender, MouseEventArgs e)
        {
            // Panning happens only while the mouse is captured, that is, between the left button
            // going down and coming up.
            if (!mainImage.IsMouseCaptured) return;

            var position = e.MouseDevice.GetPosition(ImageBorder);

            Matrix m = mainImage.RenderTransform.Value;
            // The new offset is the drag distance added to the offset at drag start. For example,
            // origin.X 10, start.X 100 and position.X 130 give OffsetX 40. The scale is kept
            // because m starts as the current matrix.
            m.OffsetX = origin.X + (position.X - start.X);
            m.OffsetY = origin.Y + (position.Y - start.Y);
            mainImage.RenderTransform = new MatrixTransform(m);
        }

        private void image_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            mainImage.ReleaseMouseCapture();
        }

        private void image_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            if (mainImage.IsMouseCaptured) return;

            // Capturing the mouse keeps move and up events arriving even when the pointer leaves
            // the image during a drag.
            mainImage.CaptureMouse();
            start = e.GetPosition(ImageBorder);
            origin.X = mainImage.RenderTransform.Value.OffsetX;
            origin.Y = mainImage.RenderTransform.Value.OffsetY;
        }


        private void loadImage(ListBox lBox)
        {
            for (int i = 0; i < lBox.Items.Count; i++)
            {
                imageList.Add(lBox.Items[i] as ImageSet);
            }

            // Counts items until the first match, so listPosition ends as the index of the opened
            // image.
            foreach (ImageSet imgSet in imageList)
            {
                // Concatenating with "" turns a null Tag into an empty string. If either side is
                // then empty, both sides switch to comparing Source strings.
                String path1 = "" + imgSet.ImageFile.Tag;
                String path2 = "" + image.Tag;
                if (String.IsNullOrEmpty(path1) || String.IsNullOrEmpty(path2))
                {
                    path1 = "" + imgSet.ImageFile.Source;
                    path2 = "" + image.Source;
                }
                // Matching is case-insensitive in the current culture.
                if (path1.Equals(path2, StringComparison.CurrentCultureIgnoreCase))
                {
                    break;
                }
                listPosition++;
            }
            listSize = imageList.Count;

            // The first attempt uses the string form of the thumbnail's Source. If that is not an
            // absolute URI, or loading fails, the catch treats Tag as a file URI and uses its
            // LocalPath.
            String fileName = "" + image.Source;
            String windowTitle = Path.GetFileName(fileName);
            try
            {
                mainImage.Source = new BitmapImage(new Uri(fileName, UriKind.Absolute));
            }
            catch (Exception)
            {
                fileName = "" + image.Tag;
                Uri oUri = new Uri(fileName);
                fileName = oUri.LocalPath;
                windowTitle = Path.GetFileName(fileName);
                // With OnLoad caching, EndInit reads the whole image, so the using block can close
                // the file right after without emptying the bitmap.
                using (FileStream filestream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    var img = new BitmapImage();
                    filestream.Seek(0, SeekOrigin.Begin);
                    img.BeginInit();
                    // Keeps the file's own pixel format and skips its embedded color profile.
                    img.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                    img.CacheOption = BitmapCacheOption.OnLoad;
                    img.StreamSource = filestream;
                    img.EndInit();
                    mainImage.Source = img;
                }
            }

            // The window title is the file name part of whichever path loaded.
            Title = windowTitle;
        }

        /// <summary>
        /// Clears pan and zoom and reloads the item at listPosition. It prefers ImagePath; if
        /// reading it throws, it uses the LocalPath of the item's Source URI instead.
        /// </summary>
        private void resetImage()
        {
            mainImage.RenderTransform = new MatrixTransform(original);

            String fileName;
            try
            {
                fileName = imageList.ElementAt(listPosition).ImagePath;

            }
            catch (Exception)
            {
                Uri oUri = new Uri("" + imageList.ElementAt(listPosition).ImageFile.Source);
                fileName = oUri.LocalPath;
            }
            try
            {
                mainImage.Source = new BitmapImage(new Uri(fileName, UriKind.Absolute));
            }
            catch (ArgumentException)
            {
                fileName = imageList.ElementAt(listPosition).ImagePath;
                using (FileStream filestream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    var img = new BitmapImage();
                    filestream.Seek(0, SeekOrigin.Begin);
                    img.BeginInit();
                    img.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                    img.CacheOption = BitmapCacheOption.OnLoad;
                    img.StreamSource = filestream;
                    img.EndInit();
                    mainImage.Source = img;
                }
            }

            mainImage.Stretch = Stretch.Uniform;
        }


        /// <summary>
        /// Each key is checked by its own if. Escape closes the window, F11 maximizes it, Left and
        /// Right step through the list with wrap-around, Up shows the image at natural size with
        /// hidden scroll bars, and Down returns to fit-to-window.
        /// </summary>
        private void ImageScreenWindow_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
            if (e.Key == Key.F11)
            {
                ImageScreenWindow.WindowState = WindowState.Maximized;
            }
            if (e.Key == Key.Left)
            {
                // resetImage runs before limit, so it clears the transform and reloads the old
                // position. The new position's image is then loaded below and replaces it.
                resetImage();
                mainImage.Stretch = Stretch.Uniform;
                limit(true);

                // Left takes the file name from the string form of Source. Right, Up and Down use
                // the BitmapImage's UriSource instead.
                String fileName = "" + imageList.ElementAt(listPosition).ImageFile.Source;
                String windowTitle = Path.GetFileName(fileName);

                try
                {
                    mainImage.Source = new BitmapImage(new Uri(fileName, UriKind.Absolute));
                }
                catch (Exception)
                {
                    // Fallback: read the file at ImagePath through a stream, and title the window
                    // from that path.
                    fileName = imageList.ElementAt(listPosition).ImagePath;
                    windowTitle = Path.GetFileName(fileName);
                    using (FileStream filestream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        var img = new BitmapImage();
                        filestream.Seek(0, SeekOrigin.Begin);
                        img.BeginInit();
                        img.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                        img.CacheOption = BitmapCacheOption.OnLoad;
                        img.StreamSource = filestream;
                        img.EndInit();
                        mainImage.Source = img;
                    }
                }

                Title = windowTitle;
            }
            if (e.Key == Key.Right)
            {
                resetImage();
                mainImage.Stretch = Stretch.Uniform;
                limit(false);

                String fileName = "" + (imageList.ElementAt(listPosition).ImageFile.Source as BitmapImage).UriSource;
                String windowTitle = Path.GetFileName(fileName);

                try
                {
                    mainImage.Source = new BitmapImage(new Uri(fileName, UriKind.Absolute));
                }
                catch (Exception)
                {
                    fileName = imageList.ElementAt(listPosition).ImagePath;
                    windowTitle = Path.GetFileName(fileName);
                    using (FileStream filestream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        var img = new BitmapImage();
                        filestream.Seek(0, SeekOrigin.Begin);
                        img.BeginInit();
                        img.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                        img.CacheOption = BitmapCacheOption.OnLoad;
                        img.StreamSource = filestream;
                        img.EndInit();
                        mainImage.Source = img;
                    }
                }

                Title = windowTitle;
            }

            if (e.Key == Key.Up)
            {
                // Hidden, unlike Disabled, still lets the scroll viewer scroll content larger than
                // the window, just without visible bars.
                ImageScrollViewer.HorizontalScrollBarVisibility = ScrollBarVisibility.Hidden;
                ImageScrollViewer.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden;

                resetImage();

                String fileName = "" + (imageList.ElementAt(listPosition).ImageFile.Source as BitmapImage).UriSource;
                String windowTitle = Path.GetFileName(fileName);

                try
                {
                    mainImage.Source = new BitmapImage(new Uri(fileName, UriKind.Absolute));
                }
                catch (Exception)
                {
                    fileName = imageList.ElementAt(listPosition).ImagePath;
                    windowTitle = Path.GetFileName(fileName);
                    using (FileStream filestream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        var img = new BitmapImage();
                        filestream.Seek(0, SeekOrigin.Begin);
                        img.BeginInit();
                        img.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                        img.CacheOption = BitmapCacheOption.OnLoad;
                        img.StreamSource = filestream;
                        img.EndInit();
                        mainImage.Source = img;
                    }
                }

                // Stretch.None shows the image at its natural pixel size inside the scrollable
                // area.
                mainImage.Stretch = Stretch.None;
                // After resetImage, this re-stores the restored matrix in a fresh MatrixTransform,
                // so later resets return here.
                original = mainImage.RenderTransform.Value;
                mainImage.RenderTransform = new MatrixTransform(original);

            }
            if (e.Key == Key.Down)
            {
                // Disabled keeps the content within the viewport, so Stretch.Uniform below fits
                // the image to the window.
                ImageScrollViewer.HorizontalScrollBarVisibility = ScrollBarVisibility.Disabled;
                ImageScrollViewer.VerticalScrollBarVisibility = ScrollBarVisibility.Disabled;

                resetImage();

                String fileName = "" + (imageList.ElementAt(listPosition).ImageFile.Source as BitmapImage).UriSource;
                String windowTitle = Path.GetFileName(fileName);

                try
                {
                    mainImage.Source = new BitmapImage(new Uri(fileName, UriKind.Absolute));
                }
                catch (Exception)
                {
                    fileName = imageList.ElementAt(listPosition).ImagePath;
                    windowTitle = Path.GetFileName(fileName);
                    using (FileStream filestream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        var img = new BitmapImage();
                        filestream.Seek(0, SeekOrigin.Begin);
                        img.BeginInit();
                        img.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                        img.CacheOption = BitmapCacheOption.OnLoad;
                        img.StreamSource = filestream;
                        img.EndInit();
                        mainImage.Source = img;
                    }
                }

                mainImage.Stretch = Stretch.Uniform;
                original = mainImage.RenderTransform.Value;
                mainImage.RenderTransform = new MatrixTransform(original);
            }
        }

        /// <summary>
        /// Moves listPosition one step with wrap-around. With listSize 5, Left from 0 gives 4 and
        /// Right from 4 gives 0.
        /// </summary>
        private void limit(Boolean isLeft)
        {
            if (isLeft)
            {
                if (listPosition - 1 < 0)
                {
                    listPosition = listSize - 1;
                }
                else
                {
                    listPosition--;
                }
            }
            else
            {
                // Equality is used, so only the last index wraps back to 0.
                if (listPosition + 1 == listSize)
                {
                    listPosition = 0;
                }
                else
                {
                    listPosition++;
                }
            }
        }
        /// <summary>
        /// Each wheel notch scales by 1.1 in or 1/1.1 out about the pointer. Two notches in give
        /// 1.21, and one in then one out returns to 1.
        /// </summary>
        private void ImageScreenWindow_MouseWheel(object sender, MouseWheelEventArgs e)
        {
            var position = e.MouseDevice.GetPosition(this.mainImage);

            Matrix m = mainImage.RenderTransform.Value;
            if (e.Delta > 0)
                m.ScaleAtPrepend(1.1, 1.1, position.X, position.Y);
            else
                m.ScaleAtPrepend(1 / 1.1, 1 / 1.1, position.X, position.Y);

            mainImage.RenderTransform = new MatrixTransform(m);
        }
        private void ImageScrollViewer_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            // The !e.Handled check stops the same event from being handled twice.
            if (sender is ScrollViewer && !e.Handled)
            {
                // Marking the event handled stops the scroll viewer from scrolling on the wheel.
                e.Handled = true;
                // Re-raises the wheel as a MouseWheel event on the scroll viewer's parent, so
                // handlers above it receive the wheel instead.
                var eventArg = new MouseWheelEventArgs(e.MouseDevice, e.Timestamp, e.Delta);
                eventArg.RoutedEvent = MouseWheelEvent;
                eventArg.Source = sender;
                var parent = ((Control)sender).Parent as UIElement;
                parent.RaiseEvent(eventArg);
            }
        }
    }
}

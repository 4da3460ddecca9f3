/*
 * A view model for a single-image viewer that reads its list of paths and the shared current index
 * from the parent MainWindow and raises PropertyChanged so bound controls refresh. ShowImage is
 * the central step: opening a file, changing images, navigating with keys and making the control
 * visible all end up there. It decodes every frame of the chosen file, resets the frame and the
 * rotation, builds a brightness histogram and then announces every property it changed. Frame
 * stepping and rotation change only their own fields and notify only what they touch.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;

using System.ComponentModel;
using System.Globalization;

namespace ImageViewer
{
    public class ImageDisplayerClass : INotifyPropertyChanged
    {
        /// <summary>
        /// Called after fields change, so a binding reads the new value through the getter.
        /// </summary>
        private void NotifyPropertyChanged(string _parameter_PropertyChangedInfo)
        {
            if (PropertyChanged != null) { PropertyChanged(this, new PropertyChangedEventArgs(_parameter_PropertyChangedInfo)); }
        }


        // Control and language.
        public event PropertyChangedEventHandler PropertyChanged;
        private MainWindow _private_ParentWindow;
        /// <summary>
        /// English default, replaced in the constructor for two Chinese cultures and appended to
        /// the path text when a file fails to decode.
        /// </summary>
        private string _private_ErrorNote = "Cannot open this file";

        /// <summary>
        /// Write-only: the parent's visibility changes drive it, so hiding and showing hand the
        /// current index to and from MainWindow.
        /// </summary>
        public Visibility ImageDisplayerControlVisibility
        {
            set
            {
                if (value == Visibility.Visible)
                {
                    // An empty or missing list leaves the view as it was, because ShowImage
                    // indexes into the list and needs at least one path.
                    if (_private_ParentWindow._public_ImagePathCollection != null && _private_ParentWindow._public_ImagePathCollection.Length > 0)
                    {
                        NotifyPropertyChanged("ImageListItemsSource");
                        // The list source is announced first, so the list control holds its items
                        // before ShowImage selects one.
                        ShowImage(_private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex);
                    }
                }
                else if (_private_ImageSelectedIndex >= 0)
                {
                    // Only an index that ShowImage has set (0 or more) is written back; the
                    // initial -1 would make the other control start at an invalid position.
                    _private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex = _private_ImageSelectedIndex;
                }
            }
        }


        // Image.
        private int _private_ImageSelectedIndex = -1;
        /// <summary>
        /// All frames of the decoded file; null when nothing is loaded or the decode threw.
        /// </summary>
        private BitmapFrame[] _private_ImageFrameCollection;
        private int _private_ImageFrameIndex;

        public string[] ImageListItemsSource
        {
            get { return _private_ParentWindow._public_ImagePathCollection; }
        }

        public int ImageListSelectedIndex
        {
            get
            {
                return _private_ImageSelectedIndex;
            }
            // Ignores -1, which a cleared list selection sends, and the current index, because
            // ShowImage raises ImageListSelectedIndex and a binding writing the same value back
            // would otherwise reload the file.
            set
            {
                if (value >= 0 && value != _private_ImageSelectedIndex)
                {
                    ShowImage(value);
                }
            }
        }

        public string ImageDisplayerFilePathText { get; private set; }

        public ImageSource ImageDisplayerPadSource
        {
            get
            {
                // No frames, so the pad shows nothing, for example after a failed decode.
                if (_private_ImageFrameCollection == null || _private_ImageFrameCollection.Length == 0)
                {
                    return null;
                }
                return _private_ImageFrameCollection[_private_ImageFrameIndex];
            }
        }

        /// <summary>
        /// 原尺寸顯示，大圖用滾動條、方向鍵和拖動查看
        /// </summary>
        public Stretch ImageDisplayerPadStretch
        {
            get { return Stretch.None; }
        }

        private double _private_ImageDisplayerPadRotateAngle;

        public double ImageDisplayerPadRotateAngle
        {
            get { return _private_ImageDisplayerPadRotateAngle; }
        }

        public string ImageFrameIndexDisplayerText
        {
            get
            {
                if (_private_ImageFrameCollection == null || _private_ImageFrameCollection.Length == 0)
                {
                    return "";
                }
                // Shown one-based, so the third frame of five reads "3 / 5"; with no frames the
                // text is empty.
                return (_private_ImageFrameIndex + 1).ToString() + " / " + _private_ImageFrameCollection.Length.ToString();
            }
        }

        public ImageSource ImageHistogramSource { get; private set; }



        public ImageDisplayerClass(MainWindow _parameter_ParentWindow)
        {
            _private_ParentWindow = _parameter_ParentWindow;


            //Control and language.
            string LanguageNameTemp = CultureInfo.CurrentCulture.ThreeLetterWindowsLanguageName.ToUpper();

            // Any culture other than these two keeps the English note.
            switch (LanguageNameTemp)
            {
                case "CHT":
                    {
                        _private_ErrorNote = "無法打開此文件";
                        break;
                    }
                case "CHS":
                    {
                        _private_ErrorNote = "无法打开此文件";
                        break;
                    }
            }
        }

        // Events.
        internal void OpenImageFile()
        {
            // The parent's list is passed by ref, so StaticFunction.OpenImageFile can replace it;
            // an unchanged or empty list leaves the current image showing.
            if (StaticFunction.OpenImageFile(ref _private_ParentWindow._public_ImagePathCollection)
                && _private_ParentWindow._public_ImagePathCollection != null
                && _private_ParentWindow._public_ImagePathCollection.Length > 0
                )
            {
                // Tells the thumbnail side that the list was replaced.
                _private_ParentWindow._public_ImagePathCollectionIsChanged = true;

                NotifyPropertyChanged("ImageListItemsSource");

                ShowImage(0);
            }
        }

        internal void KeyDown(Key _parameter_Key)
        {
            // Keys not listed here are ignored.
            switch (_parameter_Key)
            {
                case Key.Return:
                    {
                        _private_ParentWindow.ChangeWindowState();
                        break;
                    }
                case Key.Escape:
                    {
                        OpenImageFile();
                        break;
                    }
                case Key.Space:
                    {
                        // ImageThumbnail.
                        TurnToImageThumbnailControl();
                        break;
                    }
                case Key.PageUp:
                    {
                        // PageUp passes a positive direction and so moves to the previous image,
                        // and PageDown moves to the next.
                        ChangeCurrentImage(1);
                        break;
                    }
                case Key.PageDown:
                    {
                        ChangeCurrentImage(-1);
                        break;
                    }
            }
        }

        internal void TurnToImageThumbnailControl()
        {
            _private_ParentWindow.OpenImageThumbnailControl();
        }

        internal void ChangeParentWindowState()
        {
            _private_ParentWindow.ChangeWindowState();
        }

        /// <summary>
        /// 正數為上一張，負數為下一張，首尾相接
        /// </summary>
        internal void ChangeCurrentImage(int _parameter_Direction)
        {
            if (_private_ParentWindow._public_ImagePathCollection != null && _private_ParentWindow._public_ImagePathCollection.Length > 0)
            {
                // A positive direction subtracts one from the index and anything else adds one;
                // the sum goes through GetWrappedIndex with the list length before ShowImage uses
                // it.
                ShowImage(StaticFunction.GetWrappedIndex(_private_ImageSelectedIndex + (_parameter_Direction > 0 ? -1 : 1), _private_ParentWindow._public_ImagePathCollection.Length));
            }
        }

        /// <summary>
        /// 帧序列減
        /// </summary>
        internal void PreviousFrame()
        {
            ChangeFrame(-1);
        }

        /// <summary>
        /// 帧序列加
        /// </summary>
        internal void NextFrame()
        {
            ChangeFrame(1);
        }

        internal void RotateL()
        {
            // Adding 270 turns a quarter left, for example 0 → 270 and 90 → 0; the modulo keeps
            // the angle in 0–359.
            _private_ImageDisplayerPadRotateAngle = (_private_ImageDisplayerPadRotateAngle + 270) % 360;
            NotifyPropertyChanged("ImageDisplayerPadRotateAngle");
        }

        internal void RotateR()
        {
            // A quarter turn to the right, for example 270 → 90 … (270 + 90) % 360 = 0.
            _private_ImageDisplayerPadRotateAngle = (_private_ImageDisplayerPadRotateAngle + 90) % 360;
            NotifyPropertyChanged("ImageDisplayerPadRotateAngle");
        }


        private void ChangeFrame(int _parameter_Offset)
        {
            // A single-frame image has nothing to step through, so nothing changes and nothing is
            // notified.
            if (_private_ImageFrameCollection != null && _private_ImageFrameCollection.Length > 1)
            {
                _private_ImageFrameIndex = StaticFunction.GetWrappedIndex(_private_ImageFrameIndex + _parameter_Offset, _private_ImageFrameCollection.Length);
                NotifyPropertyChanged("ImageDisplayerPadSource");
                NotifyPropertyChanged("ImageFrameIndexDisplayerText");
            }
        }

        private void ShowImage(int _parameter_ImageIndex)
        {
            string[] ImagePathCollection = _private_ParentWindow._public_ImagePathCollection;

            // The index is passed through GetWrappedIndex before it is stored, and that stored
            // value is used to read the path.
            _private_ImageSelectedIndex = StaticFunction.GetWrappedIndex(_parameter_ImageIndex, ImagePathCollection.Length);
            // A new file always starts at its first frame and with no rotation.
            _private_ImageFrameIndex = 0;
            _private_ImageDisplayerPadRotateAngle = 0;
            ImageDisplayerFilePathText = ImagePathCollection[_private_ImageSelectedIndex];

            try
            {
                // OnLoad reads the whole file while the decoder is created, so the frames are
                // ready before the histogram uses frame 0.
                _private_ImageFrameCollection = BitmapDecoder.Create(new Uri(ImageDisplayerFilePathText), BitmapCreateOptions.None, BitmapCacheOption.OnLoad).Frames.ToArray();
                ImageHistogramSource = CreateHistogram(_private_ImageFrameCollection[0]);
            }
            catch (Exception)
            {
                // Any decode or histogram failure clears the frames, so the pad and frame text go
                // empty, and the error note is shown after the path.
                _private_ImageFrameCollection = null;
                ImageHistogramSource = null;
                ImageDisplayerFilePathText += "   " + _private_ErrorNote;
            }

            // All six properties are raised on success and on failure alike, so no binding keeps
            // the previous file's state.
            NotifyPropertyChanged("ImageListSelectedIndex");
            NotifyPropertyChanged("ImageDisplayerFilePathText");
            NotifyPropertyChanged("ImageDisplayerPadSource");
            NotifyPropertyChanged("ImageDisplayerPadRotateAngle");
            NotifyPropertyChanged("ImageFrameIndexDisplayerText");
            NotifyPropertyChanged("ImageHistogramSource");
        }

        /// <summary>
        /// 亮度直方圖，256 x 100，白色柱
        /// </summary>
        private static ImageSource CreateHistogram(BitmapSource _parameter_Image)
        {
            // Converting to Bgra32 gives every pixel four bytes, so the buffer size and the stride
            // are width × 4.
            FormatConvertedBitmap BitmapTemp = new FormatConvertedBitmap(_parameter_Image, PixelFormats.Bgra32, null, 0);
            byte[] PixelTemp = new byte[BitmapTemp.PixelWidth * BitmapTemp.PixelHeight * 4];
            BitmapTemp.CopyPixels(PixelTemp, BitmapTemp.PixelWidth * 4, 0);

            // The counts are scaled to bar heights for a 100-pixel-high image, one bar for each of
            // the 256 columns.
            int[] HeightTemp = StaticFunction.GetHistogramHeights(StaticFunction.GetHistogram(PixelTemp), 100);
            byte[] HistogramTemp = new byte[256 * 100 * 4];
            for (int X = 0; X < 256; X++)
            {
                // A bar of height h fills rows 100 − h through 99, so it grows up from the bottom;
                // a height of 0 fills nothing.
                for (int Y = 100 - HeightTemp[X]; Y < 100; Y++)
                {
                    // Row-major, four bytes per pixel: X = 10, Y = 99 gives (99 × 256 + 10) × 4 =
                    // 101416.
                    int Offset = (Y * 256 + X) * 4;
                    // Blue, green and red are all 255, so the bar is white, and an alpha of 160
                    // leaves it partly transparent.
                    HistogramTemp[Offset] = HistogramTemp[Offset + 1] = HistogramTemp[Offset + 2] = 255;
                    HistogramTemp[Offset + 3] = 160;
                }
            }
            return BitmapSource.Create(256, 100, 96, 96, PixelFormats.Bgra32, null, HistogramTemp, 256 * 4);
        }
    }
}

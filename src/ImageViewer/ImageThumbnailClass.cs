/*
 * Drives a 3D ring of up to 100 image thumbnails built from the parent window's image path list,
 * along with the bindable camera, light, index-slider and file-info properties. The path list is
 * split into groups of 100. CreateImageThumbnail lays out the current group's slots on a circle
 * and queues one decode per image on the parent Dispatcher. ImageThumbnailChangeCurrentIndex
 * tracks the selected slot, and SetImageInfo and GetImageInfo fill the info texts from it. State
 * is shared with MainWindow through _public_ImagePathCollection, its changed flag and the
 * displayer's selected index, which the visibility setter syncs in both directions. A GUID stamped
 * on each layout lets queued loads from an older layout skip their work.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Media3D;
using System.Windows.Media.Imaging;
using System.Windows.Controls;
using System.Windows.Threading;

using System.ComponentModel;
using System.Globalization;

namespace ImageViewer
{
    /// <summary>
    /// Implements INotifyPropertyChanged so bindings refresh. Every notification passes the
    /// property name as a literal string, so renaming a property means updating each matching
    /// NotifyPropertyChanged call by hand.
    /// </summary>
    public class ImageThumbnailClass : INotifyPropertyChanged
    {
        /// <summary>
        /// Raises PropertyChanged with the given name when at least one handler is subscribed, and
        /// does nothing otherwise.
        /// </summary>
        private void NotifyPropertyChanged(string _parameter_PropertyChangedInfo)
        {
            if (PropertyChanged != null) { PropertyChanged(this, new PropertyChangedEventArgs(_parameter_PropertyChangedInfo)); }
        }


        // Control and language.
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Parent window, set once by the constructor. It owns the path collection, the changed
        /// flag and the displayer's selected index that this class reads and writes.
        /// </summary>
        private MainWindow _private_ParentWindow;

        /// <summary>
        /// Set-only bridge to the image displayer. Setting Visible pulls the displayer's absolute
        /// index into the ring, rebuilding it if needed. Any other value pushes the ring's
        /// selection back into the displayer.
        /// </summary>
        public Visibility ImageThumbnailControlVisibility
        {
            set
            {
                if (value == Visibility.Visible)
                {
                    // With a null or empty path collection nothing is rebuilt or selected, so the
                    // ring keeps whatever it last showed.
                    if (_private_ParentWindow._public_ImagePathCollection != null && _private_ParentWindow._public_ImagePathCollection.Length > 0)
                    {
                        // The path list changed since the ring was last shown, so groups, layout
                        // and selection are all rebuilt from the displayer's index.
                        if (_private_ParentWindow._public_ImagePathCollectionIsChanged)
                        {
                            // The flag is cleared first so the next Visible sets only
                            // resynchronise the selection instead of rebuilding again.
                            _private_ParentWindow._public_ImagePathCollectionIsChanged = false;

                            // Group count rounds up. For example, 250 paths give 250 / 100 = 2.5,
                            // which becomes 3 groups (0–99, 100–199, 200–249).
                            _private_ImageThumbnailGroupCount = (int)Math.Ceiling(_private_ParentWindow._public_ImagePathCollection.Length / (double)_private_const_ImageThumbnailGroupSize);
                            NotifyPropertyChanged("ImageThumbnailChangeGroupButtonIsEnabled");

                            // The displayer's index picks its group: index 237 gives floor(2.37) =
                            // 2. GetCorrectGroupIndex maps an out-of-range result back to the
                            // first or last group.
                            _private_ImageThumbnailGroupSelectedIndex = GetCorrectGroupIndex((int)Math.Floor(_private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex / (double)_private_const_ImageThumbnailGroupSize));

                            // Slot 0 is set before building because CreateImageThumbnail derives
                            // the camera angle from the current slot and ends with SetImageInfo.
                            // If the target slot is also 0, the following index change is a no-op,
                            // and the info already reflects slot 0.
                            _private_ImageThumbnailSelectedIndex = 0;

                            CreateImageThumbnail(true);
                            // The remainder gives the slot inside the group, for example 237 % 100
                            // = 37. Passing true turns the camera to face that slot.
                            ImageThumbnailChangeCurrentIndex(
                                _private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex % _private_const_ImageThumbnailGroupSize, 
                                true
                                );
                            // Returning here skips the garbage collection below after a full
                            // rebuild.
                            return;
                        }

                        // With an unchanged list, only a multi-group ring can find the displayer's
                        // index in a different group. The layout is rebuilt only when the computed
                        // group differs from the shown one.
                        if (_private_ImageThumbnailGroupCount > 1)
                        {
                            int IntGroupIndexTemp = GetCorrectGroupIndex(
                                (int)Math.Floor(_private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex / (double)_private_const_ImageThumbnailGroupSize)
                                );

                            if (_private_ImageThumbnailGroupSelectedIndex != IntGroupIndexTemp)
                            {
                                _private_ImageThumbnailGroupSelectedIndex = IntGroupIndexTemp;

                                CreateImageThumbnail(true);
                            }
                        }

                        // Selects the displayer's slot inside the current group and rotates the
                        // camera to it. When the slot is already selected this does nothing.
                        ImageThumbnailChangeCurrentIndex(
                            _private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex % _private_const_ImageThumbnailGroupSize,
                            true
                            );

                        // Runs a full collection, waits for finalizers, then collects again so
                        // objects released by finalizers are reclaimed too. This happens on every
                        // Visible set with an unchanged, non-empty list.
                        GC.Collect();
                        GC.WaitForPendingFinalizers();
                        GC.Collect();
                    }
                }
                else
                {
                    // Hiding writes the absolute index back for the displayer. With several groups
                    // it adds the group origin: origin 200 plus slot 37 gives 237. With one group
                    // the origin is 0, so the slot alone is used.
                    if (_private_ImageThumbnailGroupCount > 1)
                    {
                        _private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex = _private_ImageThumbnailSelectedIndex + _private_ImageThumbnailGroupOriginIndex;
                    }
                    else
                    {
                        _private_ParentWindow._public_ImageDisplayerImageThumbnailSelectedIndex = _private_ImageThumbnailSelectedIndex;
                    }
                }
            }
        }
        /// <summary>
        /// Language selector: 0 means English, and the constructor sets 1 for a CHT culture and 2
        /// for a CHS culture. The title properties and the wait note branch on it.
        /// </summary>
        private byte _private_LanguageIndex = 0;
        /// <summary>
        /// Placeholder shown in the index text while a group is being built. The constructor
        /// replaces it for CHT and CHS cultures.
        /// </summary>
        private string _private_WaitNote = "Please Wait . . .";


        // Main 3D.
        internal ModelVisual3D ImageThumbnailDesktop = new ModelVisual3D();


        // Light.
        private Point3D _private_ImageThumbnailLightLeftPosition = new Point3D(-50, 0, 0);

        /// <summary>
        /// Direction is the vector from the light's position to the origin. Position (-50, 0, Z)
        /// plus (50, 0, -Z) gives (0, 0, 0), so the spot stays aimed at the ring's centre whatever
        /// Z the layout picks.
        /// </summary>
        public Point3D ImageThumbnailLightLeftDirection
        {
            get { return new Point3D(50, 0, -ImageThumbnailLightLeftPosition.Z); }
        }

        /// <summary>
        /// The setter also notifies the direction, because the direction is computed from this
        /// position and bindings would otherwise keep a stale aim.
        /// </summary>
        public Point3D ImageThumbnailLightLeftPosition
        {
            get
            {
                return _private_ImageThumbnailLightLeftPosition;
            }
            set
            {
                _private_ImageThumbnailLightLeftPosition = value;
                NotifyPropertyChanged("ImageThumbnailLightLeftPosition");
                NotifyPropertyChanged("ImageThumbnailLightLeftDirection");
            }
        }

        /// <summary>
        /// Default cone angles in degrees. Each layout overwrites them with one third of the field
        /// of view (inner) and the full field of view (outer).
        /// </summary>
        private double _private_ImageThumbnailLightLeftInnerConeAngle = 60;

        public double ImageThumbnailLightLeftInnerConeAngle
        {
            get
            {
                return _private_ImageThumbnailLightLeftInnerConeAngle;
            }
            set
            {
                _private_ImageThumbnailLightLeftInnerConeAngle = value;
                NotifyPropertyChanged("ImageThumbnailLightLeftInnerConeAngle");
            }
        }

        private double _private_ImageThumbnailLightLeftOuterConeAngle = 90;

        public double ImageThumbnailLightLeftOuterConeAngle
        {
            get
            {
                return _private_ImageThumbnailLightLeftOuterConeAngle;
            }
            set
            {
                _private_ImageThumbnailLightLeftOuterConeAngle = value;
                NotifyPropertyChanged("ImageThumbnailLightLeftOuterConeAngle");
            }
        }

        private Point3D _private_ImageThumbnailLightRightPosition = new Point3D(50, 0, 0);

        /// <summary>
        /// Mirror of the left light: position (50, 0, Z) plus (-50, 0, -Z) is the origin, so this
        /// spot is also aimed at the ring's centre.
        /// </summary>
        public Point3D ImageThumbnailLightRightDirection
        {
            get { return new Point3D(-50, 0, -ImageThumbnailLightRightPosition.Z); }
        }

        /// <summary>
        /// The setter notifies the derived direction for the same reason as the left light.
        /// </summary>
        public Point3D ImageThumbnailLightRightPosition
        {
            get
            {
                return _private_ImageThumbnailLightRightPosition;
            }
            set
            {
                _private_ImageThumbnailLightRightPosition = value;
                NotifyPropertyChanged("ImageThumbnailLightRightPosition");
                NotifyPropertyChanged("ImageThumbnailLightRightDirection");
            }
        }

        private double _private_ImageThumbnailLightRightInnerConeAngle = 60;

        public double ImageThumbnailLightRightInnerConeAngle
        {
            get
            {
                return _private_ImageThumbnailLightRightInnerConeAngle;
            }
            set
            {
                _private_ImageThumbnailLightRightInnerConeAngle = value;
                NotifyPropertyChanged("ImageThumbnailLightRightInnerConeAngle");
            }
        }

        private double _private_ImageThumbnailLightRightOuterConeAngle = 90;

        public double ImageThumbnailLightRightOuterConeAngle
        {
            get
            {
                return _private_ImageThumbnailLightRightOuterConeAngle;
            }
            set
            {
                _private_ImageThumbnailLightRightOuterConeAngle = value;
                NotifyPropertyChanged("ImageThumbnailLightRightOuterConeAngle");
            }
        }


        // Camera.
        public double ImageThumbnailCameraAngle
        {
            get
            {
                return _private_ImageThumbnailCameraAngle;
            }
            // Notifies only on an actual change, so repeated identical angles during mouse drags
            // or index changes do not raise extra events.
            set
            {
                if (value != _private_ImageThumbnailCameraAngle) 
                {
                    _private_ImageThumbnailCameraAngle = value;
                    NotifyPropertyChanged("ImageThumbnailCameraAngle");
                }
            }
        }

        /// <summary>
        /// Default camera placement. Each layout replaces it with (0, 0, 150 + ring radius), or
        /// with (0, 0, 200) for rings of fewer than 3 images.
        /// </summary>
        private Point3D _private_ImageThumbnailCameraPosition = new Point3D(0, 0, 150);
        public Point3D ImageThumbnailCameraPosition
        {
            get
            {
                return _private_ImageThumbnailCameraPosition;
            }
            set
            {
                _private_ImageThumbnailCameraPosition = value;
                NotifyPropertyChanged("ImageThumbnailCameraPosition");
            }
        }

        /// <summary>
        /// The far plane is recomputed per layout so the far side of the ring falls outside the
        /// rendered depth.
        /// </summary>
        private double _private_ImageThumbnailCameraFarPlaneDistance = 300;
        public double ImageThumbnailCameraFarPlaneDistance
        {
            get
            {
                return _private_ImageThumbnailCameraFarPlaneDistance;
            }
            set
            {
                _private_ImageThumbnailCameraFarPlaneDistance = value;
                NotifyPropertyChanged("ImageThumbnailCameraFarPlaneDistance");
            }
        }

        /// <summary>
        /// Field of view in degrees, recomputed per layout to frame the visible arc of thumbnails.
        /// </summary>
        private double _private_ImageThumbnailCameraFieldOfView = 100;
        public double ImageThumbnailCameraFieldOfView
        {
            get
            {
                return _private_ImageThumbnailCameraFieldOfView;
            }
            set
            {
                _private_ImageThumbnailCameraFieldOfView = value;
                NotifyPropertyChanged("ImageThumbnailCameraFieldOfView");
            }
        }

        /// <summary>
        /// Extra camera Z offset that CameraUpDown moves in steps of 10 and keeps within -100 to 0.
        /// </summary>
        private double _private_ImageThumbnailCameraPositionOffsetZ = 0;

        public double ImageThumbnailCameraPositionOffsetZ
        {
            get
            {
                return _private_ImageThumbnailCameraPositionOffsetZ;
            }
            set
            {
                _private_ImageThumbnailCameraPositionOffsetZ = value;
                NotifyPropertyChanged("ImageThumbnailCameraPositionOffsetZ");
            }
        }


        // Groups.
        private int _private_ImageThumbnailGroupSelectedIndex = 0;
        /// <summary>
        /// Number of paths in the current group, between 0 and 100. It stays 0 until the first
        /// layout, and keys, dragging, info loading and several visibilities wait for it to be
        /// positive.
        /// </summary>
        private int _private_ImageThumbnailGroupLength = 0;
        /// <summary>
        /// Starts at 1 so a ring with no files behaves as a single group, with group buttons
        /// disabled.
        /// </summary>
        private int _private_ImageThumbnailGroupCount = 1;
        /// <summary>
        /// Absolute path index of the current group's first slot, equal to the group index times
        /// 100.
        /// </summary>
        private int _private_ImageThumbnailGroupOriginIndex = 0;

        /// <summary>
        /// Group buttons are enabled only when the path list spans more than one group of 100.
        /// </summary>
        public bool ImageThumbnailChangeGroupButtonIsEnabled
        {
            get
            {
                if (_private_ImageThumbnailGroupCount > 1)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }


        // Image.
        const int _private_const_ImageThumbnailSize = 300;
        /// <summary>
        /// Bytes per row of a 32-bit pixel: 300 × 4 = 1200.
        /// </summary>
        const int _private_const_ImageThumbnailStride = _private_const_ImageThumbnailSize * 4;
        /// <summary>
        /// Full pixel buffer size for one thumbnail: 300 rows × 1200 bytes = 360000 bytes.
        /// </summary>
        const int _private_const_ImageThumbnailByteLength = _private_const_ImageThumbnailSize * _private_const_ImageThumbnailStride;

        /// <summary>
        /// Covers the whole 300 × 300 bitmap, so each WritePixels replaces every pixel of a slot.
        /// </summary>
        private Int32Rect _private_ImageThumbnailRect = new Int32Rect(0, 0, _private_const_ImageThumbnailSize, _private_const_ImageThumbnailSize);

        /// <summary>
        /// One bitmap per ring slot, reused for every group. Writing its pixels updates both pads
        /// that display it.
        /// </summary>
        private WriteableBitmap[] _private_ImageThumbnailSourceCollection = new WriteableBitmap[_private_const_ImageThumbnailGroupSize];

        /// <summary>
        /// Per-slot show/hide scale: 1 shows the slot, and 0 collapses slots that the current group
        /// leaves unused.
        /// </summary>
        private ScaleTransform3D[] _private_ImageThumbnailSwitchTransformCollection = new ScaleTransform3D[_private_const_ImageThumbnailGroupSize];

        /// <summary>
        /// Per-slot translation that places the slot on the ring's circle.
        /// </summary>
        private TranslateTransform3D[] _private_ImageThumbnailPositionTransformCollection = new TranslateTransform3D[_private_const_ImageThumbnailGroupSize];

        /// <summary>
        /// Per-slot rotation about the ring so each pad faces outward from the centre.
        /// </summary>
        private RotateTransform3D[] _private_ImageThumbnailAngleTransformCollection = new RotateTransform3D[_private_const_ImageThumbnailGroupSize];

        /// <summary>
        /// Per-slot scale for the loading indicator: 1 while the image is queued, 0 once its pixels
        /// are written.
        /// </summary>
        private ScaleTransform3D[] _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection = new ScaleTransform3D[_private_const_ImageThumbnailGroupSize];

        /// <summary>
        /// File-name labels shown under each slot. Their text is set when that slot's image load
        /// completes.
        /// </summary>
        private TextBlock[] _private_ImageThumbnailFileNameCollection = new TextBlock[_private_const_ImageThumbnailGroupSize];

        /// <summary>
        /// Group size: it bounds each group and sizes all per-slot arrays, so slot indices always
        /// fall in 0–99.
        /// </summary>
        const int _private_const_ImageThumbnailGroupSize = 100;

        const byte _private_const_ImageThumbnailMaxDisplayLength = 10;

        /// <summary>
        /// Selected slot within the current group. It starts at -1 so the first selection of slot 0
        /// counts as a change and fills the index text and info.
        /// </summary>
        private int _private_ImageThumbnailSelectedIndex = -1;
        /// <summary>
        /// Absolute index into the path collection (group origin plus slot). GetImageInfo reads
        /// from it, and queued hash results are compared against it.
        /// </summary>
        private int _private_ImageSelectedIndex;

        /// <summary>
        /// Degrees the camera turns per mouse-move event: one thirtieth of a slot's angle.
        /// </summary>
        private double _private_ImageThumbnailAngleOffsetValue = 1;
        /// <summary>
        /// Degrees between neighbouring slots: 360 divided by the group length.
        /// </summary>
        private double _private_ImageThumbnailAngleUnitValue;

        /// <summary>
        /// Horizontal mouse position from the previous drag event. It is compared only for its
        /// sign, never its size.
        /// </summary>
        private double _private_ImageThumbnailMouseLastHorizontalPosition;

        private double _private_ImageThumbnailCameraAngle;

        /// <summary>
        /// Identifies the current layout. Each CreateImageThumbnail replaces it, and queued image
        /// loads carry their own copy so loads from an older layout write nothing.
        /// </summary>
        private Guid _private_ImageThumbnailLoadingGUID = Guid.NewGuid();

        /// <summary>
        /// Highest slider index, equal to the group length minus 1.
        /// </summary>
        private double _private_ImageThumbnailIndexSliderMaximum = 1;

        /// <summary>
        /// Notifies only when the maximum changes.
        /// </summary>
        public double ImageThumbnailIndexSliderMaximum
        {
            get
            {
                return _private_ImageThumbnailIndexSliderMaximum;
            }
            set
            {
                if( value != _private_ImageThumbnailIndexSliderMaximum)
                {
                    _private_ImageThumbnailIndexSliderMaximum = value;
                    NotifyPropertyChanged("ImageThumbnailIndexSliderMaximum");
                }
            }
        }

        /// <summary>
        /// The slider is hidden when the group has 0 or 1 thumbnails, because there is nothing to
        /// scroll.
        /// </summary>
        public Visibility ImageThumbnailIndexSliderVisibility
        {
            get
            {
                if (_private_ImageThumbnailGroupLength <= 1)
                {
                    return Visibility.Collapsed;
                }
                else
                {
                    return Visibility.Visible;
                }
            }
        }

        /// <summary>
        /// Setting the slider truncates to an int, selects that slot and turns the camera to it.
        /// The getter returns the selected slot within the group, not the absolute index.
        /// </summary>
        public double ImageThumbnailIndexSliderValue 
        {
            set 
            {
                ImageThumbnailChangeCurrentIndex((int)value, true);
            }
            get
            {
                return _private_ImageThumbnailSelectedIndex;
            }
        }

        /// <summary>
        /// Suffix appended after the one-based absolute index, such as " / 250 ( 201 - 250 )" with
        /// several groups, or " / 40" with one.
        /// </summary>
        private string _private_ImageThumbnailIndexDisplayerString;

        private string _private_ImageThumbnailIndexDisplayerText;

        /// <summary>
        /// Read-only for bindings. SetImageThumbnailIndexDisplayerText is the only writer and
        /// raises the notification.
        /// </summary>
        public string ImageThumbnailIndexDisplayerText
        {
            get { return _private_ImageThumbnailIndexDisplayerText; }
        }

        private string _private_ImageInfoFileNameText;

        /// <summary>
        /// The info texts stay null after ClearImageInfo until GetImageInfo fills them.
        /// CreateImageInfo treats null as "not loaded yet".
        /// </summary>
        public string ImageInfoFileNameText
        {
            get
            {
                return _private_ImageInfoFileNameText;
            }
            set
            {
                _private_ImageInfoFileNameText = value;
                NotifyPropertyChanged("ImageInfoFileNameText");
            }
        }

        private string _private_ImageInfoDirectoryNameText;

        public string ImageInfoDirectoryNameText
        {
            get
            {
                return _private_ImageInfoDirectoryNameText;
            }
            set
            {
                _private_ImageInfoDirectoryNameText = value;
                NotifyPropertyChanged("ImageInfoDirectoryNameText");
            }
        }

        private string _private_ImageInfoFileSizeText;

        public string ImageInfoFileSizeText
        {
            get
            {
                return _private_ImageInfoFileSizeText;
            }
            set
            {
                _private_ImageInfoFileSizeText = value;
                NotifyPropertyChanged("ImageInfoFileSizeText");
            }
        }

        private string _private_ImageInfoCreationDateTimeText;

        public string ImageInfoCreationDateTimeText
        {
            get
            {
                return _private_ImageInfoCreationDateTimeText;
            }
            set
            {
                _private_ImageInfoCreationDateTimeText = value;
                NotifyPropertyChanged("ImageInfoCreationDateTimeText");
            }
        }

        private string _private_ImageInfoLastWriteDateTimeText;

        public string ImageInfoLastWriteDateTimeText
        {
            get
            {
                return _private_ImageInfoLastWriteDateTimeText;
            }
            set
            {
                _private_ImageInfoLastWriteDateTimeText = value;
                NotifyPropertyChanged("ImageInfoLastWriteDateTimeText");
            }
        }

        private string _private_ImageInfoLastAccessDateTimeText;

        public string ImageInfoLastAccessDateTimeText
        {
            get
            {
                return _private_ImageInfoLastAccessDateTimeText;
            }
            set
            {
                _private_ImageInfoLastAccessDateTimeText = value;
                NotifyPropertyChanged("ImageInfoLastAccessDateTimeText");
            }
        }

        /// <summary>
        /// Set to an empty string while the hash is queued, then replaced when the hash finishes,
        /// provided the selection has not moved.
        /// </summary>
        private string _private_ImageInfoMD5Text;

        public string ImageInfoMD5Text
        {
            get
            {
                return _private_ImageInfoMD5Text;
            }
            set
            {
                _private_ImageInfoMD5Text = value;
                NotifyPropertyChanged("ImageInfoMD5Text");
            }
        }

        private string _private_ImageInfoSHA1Text;

        public string ImageInfoSHA1Text
        {
            get
            {
                return _private_ImageInfoSHA1Text;
            }
            set
            {
                _private_ImageInfoSHA1Text = value;
                NotifyPropertyChanged("ImageInfoSHA1Text");
            }
        }

        /// <summary>
        /// The title strings pick a language by _private_LanguageIndex, and any value other than 1
        /// or 2 falls back to English.
        /// </summary>
        public string ImageInfoCreationDateTimeTitle
        {
            get 
            {
                if (_private_LanguageIndex == 1)
                {
                    return "創建：";
                }
                else if (_private_LanguageIndex == 2)
                {
                    return "创建：";
                }
                else
                {
                    return "Creation: ";
                }
            }
        }

        public string ImageInfoLastWriteDateTimeTitle
        {
            get
            {
                if (_private_LanguageIndex == 1)
                {
                    return "修改：";
                }
                else if (_private_LanguageIndex == 2)
                {
                    return "修改：";
                }
                else
                {
                    return "Last Write: ";
                }
            }
        }

        public string ImageInfoLastAccessDateTimeTitle
        {
            get
            {
                if (_private_LanguageIndex == 1)
                {
                    return "訪問：";
                }
                else if (_private_LanguageIndex == 2)
                {
                    return "访问：";
                }
                else
                {
                    return "Last Access: ";
                }
            }
        }

        /// <summary>
        /// The info panel is hidden until the current group holds at least one path.
        /// </summary>
        public Visibility ImageInfoDisplayerVisibility
        {
            get
            {
                if (_private_ImageThumbnailGroupLength <= 0)
                {
                    return Visibility.Collapsed;
                }
                else
                {
                    return Visibility.Visible;
                }
            }
        }

        /// <summary>
        /// When true, every selection change reloads file info at once. When false, info is loaded
        /// only on request through CreateImageInfo.
        /// </summary>
        private bool _private_ImageInfoDisplayerIsFixed = false;

        public bool ImageInfoDisplayerIsFixed
        {
            get
            {
                return _private_ImageInfoDisplayerIsFixed;
            }
        }

        /// <summary>
        /// Panel height. It resets to 30 when unpinned and takes the caller's height when pinned.
        /// </summary>
        private double _private_ImageInfoDisplayerHeight = 30;

        public double ImageInfoDisplayerHeight
        {
            get
            {
                return _private_ImageInfoDisplayerHeight;
            }
        }

        /// <summary>
        /// Panel opacity: 1 when pinned and 0 when unpinned.
        /// </summary>
        private double _private_ImageInfoDisplayerOpacity = 0;

        public double ImageInfoDisplayerOpacity
        {
            get
            {
                return _private_ImageInfoDisplayerOpacity;
            }
        }



        /// <summary>
        /// Builds all 100 slots up front. Later layouts only retarget transforms and pixels, never
        /// create visuals. Each resource lookup is cast directly, so a missing or differently typed
        /// application resource throws here.
        /// </summary>
        public ImageThumbnailClass(MainWindow _parameter_ParentWindow)
        {
            _private_ParentWindow = _parameter_ParentWindow;


            //Main 3D.
            ScaleTransform3D ScaleTransform3DTemp1 = (ScaleTransform3D)System.Windows.Application.Current.Resources["Transform1"];

            TranslateTransform3D TranslateTransform3DTemp2 = (TranslateTransform3D)System.Windows.Application.Current.Resources["Transform2"];

            RotateTransform3D RotateTransform3DTemp0 = (RotateTransform3D)System.Windows.Application.Current.Resources["Transform0"];

            // One iteration per slot. Child i of ImageThumbnailDesktop always corresponds to slot
            // i of every per-slot array.
            for (int IndexTemp = 0; IndexTemp < _private_const_ImageThumbnailGroupSize; IndexTemp++)
            {
                // A 300 × 300 BGRA bitmap at 96 DPI, matching the stride and byte length constants
                // used by WritePixels.
                _private_ImageThumbnailSourceCollection[IndexTemp] = new WriteableBitmap(_private_const_ImageThumbnailSize, _private_const_ImageThumbnailSize, 96, 96, PixelFormats.Bgra32, null);

                _private_ImageThumbnailSwitchTransformCollection[IndexTemp] = ScaleTransform3DTemp1.Clone();

                _private_ImageThumbnailPositionTransformCollection[IndexTemp] = TranslateTransform3DTemp2.Clone();

                _private_ImageThumbnailAngleTransformCollection[IndexTemp] = RotateTransform3DTemp0.Clone();

                // The loading indicator clones the same scale template as the show/hide switch,
                // but as a separate instance so the two toggle independently.
                _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[IndexTemp] = ScaleTransform3DTemp1.Clone();

                _private_ImageThumbnailFileNameCollection[IndexTemp] = new TextBlock()
                {
                    Foreground = Brushes.White,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Center,
                    FontSize = 5,
                    FontWeight = FontWeights.Black,
                    TextAlignment = TextAlignment.Center,
                    TextWrapping = TextWrapping.NoWrap,
                    TextTrimming = TextTrimming.CharacterEllipsis,
                    Text = ""
                };

                // Outer visual: the group applies the show/hide scale before the translation, so a
                // zero scale collapses the slot to a point at its ring position.
                ModelVisual3D ModelVisual3DPositionTemp = new ModelVisual3D()
                {
                    Transform = new Transform3DGroup()
                    {
                        Children = new Transform3DCollection(
                            new Transform3D[]{
                                _private_ImageThumbnailSwitchTransformCollection[IndexTemp],
                                _private_ImageThumbnailPositionTransformCollection[IndexTemp]}
                            )
                    }
                };

                // Inner visual carrying the slot's rotation. The indicator, both pads and the name
                // strip sit under it and turn together.
                ModelVisual3D ModelVisual3DAngleTemp = new ModelVisual3D()
                {
                    Transform = _private_ImageThumbnailAngleTransformCollection[IndexTemp]
                };

                ModelVisual3DAngleTemp.Children.Add(new ModelVisual3D()
                {
                    Content = (GeometryModel3D)System.Windows.Application.Current.Resources["WaitSignalLight"],
                    Transform = _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[IndexTemp]
                });

                // Front pad on the RecA mesh showing the slot's bitmap, which is shrunk to fit but
                // never enlarged (DownOnly).
                ModelVisual3DAngleTemp.Children.Add(new Viewport2DVisual3D()
                {
                    Geometry = (MeshGeometry3D)System.Windows.Application.Current.Resources["RecA"],

                    Material = (Material)System.Windows.Application.Current.Resources["ImageMaterial"],

                    Visual = new Border()
                    {
                        Width = 100,
                        Height = 100,

                        Background = (System.Windows.Media.SolidColorBrush)System.Windows.Application.Current.Resources["BrushPadBackground"],
                        BorderBrush = (System.Windows.Media.SolidColorBrush)System.Windows.Application.Current.Resources["BrushPadBorderBrush"],
                        BorderThickness = new Thickness(2),
                        CornerRadius = new CornerRadius(10),
                        Padding = new Thickness(3),


                        Child = new Border()
                        {
                            Child = new System.Windows.Controls.Image()
                            {
                                Source = _private_ImageThumbnailSourceCollection[IndexTemp],
                                Stretch = Stretch.Uniform,
                                StretchDirection = StretchDirection.DownOnly
                            },

                            Width = 90,
                            Height = 90,
                            Background = Brushes.Transparent,
                            OpacityMask = (VisualBrush)System.Windows.Application.Current.Resources["VisualBrush1"]
                        }
                    }
                });

                // Second pad on the RecB mesh showing the same bitmap flipped vertically about its
                // centre, with a different opacity mask. Because it shares the bitmap, one
                // WritePixels updates both pads.
                ModelVisual3DAngleTemp.Children.Add(new Viewport2DVisual3D()
                {
                    Geometry = (MeshGeometry3D)System.Windows.Application.Current.Resources["RecB"],

                    Material = (Material)System.Windows.Application.Current.Resources["ImageMaterial"],

                    Visual = new Border()
                    {
                        Width = 100,
                        Height = 100,

                        Background = (LinearGradientBrush)System.Windows.Application.Current.Resources["Brush1"],
                        BorderBrush = (LinearGradientBrush)System.Windows.Application.Current.Resources["Brush2"],
                        BorderThickness = new Thickness(2),
                        CornerRadius = new CornerRadius(10),
                        Padding = new Thickness(3),


                        Child = new Border()
                        {
                            Child = new System.Windows.Controls.Image()
                            {
                                Source = _private_ImageThumbnailSourceCollection[IndexTemp],
                                Stretch = Stretch.Uniform,
                                StretchDirection = StretchDirection.DownOnly
                            },

                            Width = 90,
                            Height = 90,
                            Background = Brushes.Transparent,
                            RenderTransformOrigin = new Point(0.5, 0.5),
                            RenderTransform = new ScaleTransform(1, -1),
                            OpacityMask = (VisualBrush)System.Windows.Application.Current.Resources["VisualBrush2"]
                        }
                    }
                });

                // Name strip on the ImagePosition mesh: a 90 × 10 black bar holding the slot's
                // file-name TextBlock.
                ModelVisual3DAngleTemp.Children.Add(new Viewport2DVisual3D()
                {
                    Geometry = (MeshGeometry3D)System.Windows.Application.Current.Resources["ImagePosition"],

                    Material = (Material)System.Windows.Application.Current.Resources["ImageMaterial"],

                    Visual = new Border()
                    {
                        Child = _private_ImageThumbnailFileNameCollection[IndexTemp],

                        Width = 90,
                        Height = 10,

                        Background = System.Windows.Media.Brushes.Black,
                        CornerRadius = new CornerRadius(5)
                    }
                });

                ModelVisual3DPositionTemp.Children.Add(ModelVisual3DAngleTemp);

                // Slots are appended in index order, which keeps the array index and the child
                // order aligned.
                ImageThumbnailDesktop.Children.Add(ModelVisual3DPositionTemp);
            }

            ScaleTransform3DTemp1 = null;
            TranslateTransform3DTemp2 = null;


            //Control and language.
            string LanguageNameTemp = CultureInfo.CurrentCulture.ThreeLetterWindowsLanguageName.ToUpper();

            switch (LanguageNameTemp)
            {
                case "CHT":
                    {
                        _private_LanguageIndex = 1;
                        _private_WaitNote = "請稍後 . . .";
                        break;
                    }
                case "CHS":
                    {
                        _private_LanguageIndex = 2;
                        _private_WaitNote = "请稍后 . . .";
                        break;
                    }
            }
        }

        // Events.
        internal void OpenImageFile()
        {
            // StaticFunction.OpenImageFile may replace the parent's path collection through the
            // ref argument. The ring is rebuilt only when it reports success and leaves a
            // non-empty collection.
            if (StaticFunction.OpenImageFile(ref _private_ParentWindow._public_ImagePathCollection)
                && _private_ParentWindow._public_ImagePathCollection != null
                && _private_ParentWindow._public_ImagePathCollection.Length > 0
                )
            {
                // A newly opened list always starts at the first group.
                _private_ImageThumbnailGroupSelectedIndex = 0;
                _private_ImageThumbnailGroupOriginIndex = 0;
                _private_ImageThumbnailGroupCount = (int)Math.Ceiling(_private_ParentWindow._public_ImagePathCollection.Length / (double)_private_const_ImageThumbnailGroupSize);
                NotifyPropertyChanged("ImageThumbnailChangeGroupButtonIsEnabled");

                // Selects slot 0 without turning the camera. CreateImageThumbnail then sets the
                // camera angle from slot 0 and recomputes the index text with the new origin.
                ImageThumbnailChangeCurrentIndex(0, false);

                CreateImageThumbnail(true);
            }
        }

        /// <summary>
        /// Steps to the previous group, wrapping from the first group to the last. The layout runs
        /// in reverse so the selection ends on the group's last slot.
        /// </summary>
        internal void ImageThumbnailChangeGroupPrevious()
        {
            if (_private_ImageThumbnailGroupCount > 1)
            {
                _private_ImageThumbnailGroupSelectedIndex = GetCorrectGroupIndex(_private_ImageThumbnailGroupSelectedIndex - 1);

                // Slot 0 is chosen first, but the reverse layout later reselects the last slot
                // through ImageThumbnailChangeCurrentIndex(-1).
                ImageThumbnailChangeCurrentIndex(0, false);

                CreateImageThumbnail(false);
            }
        }

        /// <summary>
        /// Steps to the next group, wrapping from the last group to the first, and selects its
        /// first slot.
        /// </summary>
        internal void ImageThumbnailChangeGroupNext()
        {
            if (_private_ImageThumbnailGroupCount > 1)
            {
                _private_ImageThumbnailGroupSelectedIndex = GetCorrectGroupIndex(_private_ImageThumbnailGroupSelectedIndex + 1);

                ImageThumbnailChangeCurrentIndex(0, false);

                CreateImageThumbnail(true);
            }
        }

        /// <summary>
        /// Return toggles the window state, Escape opens files and Space switches to the image
        /// displayer. These keys work even with an empty ring.
        /// </summary>
        internal void KeyDown(Key _parameter_Key)
        {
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
                        // ImageDisplayer.
                        TurnToImageDisplayerControl();
                        break;
                    }
                default:
                    {
                        // Arrow and page keys act only after a group with at least one path is
                        // laid out.
                        if (_private_ImageThumbnailGroupLength > 0)
                        {
                            switch (_parameter_Key)
                            {
                                case Key.Right:
                                    {
                                        // Right and Left move one slot with wraparound and turn
                                        // the camera to the new slot.
                                        CameraLeftRight(1);
                                        break;
                                    }
                                case Key.Left:
                                    {
                                        CameraLeftRight(-1);
                                        break;
                                    }
                                case Key.Up:
                                    {
                                        // Up passes 1, which lowers the Z offset by 10. Down
                                        // passes -1, which raises it by 10 toward 0.
                                        CameraUpDown(1);
                                        break;
                                    }
                                case Key.Down:
                                    {
                                        CameraUpDown(-1);
                                        break;
                                    }
                                case Key.PageUp:
                                    {
                                        ImageThumbnailChangeGroupPrevious();
                                        break;
                                    }
                                case Key.PageDown:
                                    {
                                        ImageThumbnailChangeGroupNext();
                                        break;
                                    }
                            }
                        }

                        break;
                    }
            }
        }

        internal void TurnToImageDisplayerControl()
        {
            _private_ParentWindow.OpenImageDisplayerControl();
        }

        internal void ChangeParentWindowState()
        {
            _private_ParentWindow.ChangeWindowState();
        }

        /// <summary>
        /// Records the starting horizontal position of a drag so the first move can be compared
        /// against it.
        /// </summary>
        internal void SetLastHorizontalPosition(double _parameter_LastHorizontalPosition)
        {
            _private_ImageThumbnailMouseLastHorizontalPosition = _parameter_LastHorizontalPosition;
        }

        /// <summary>
        /// Each move event turns the camera by the fixed offset in the direction opposite to the
        /// mouse, regardless of how far the mouse moved. With 40 thumbnails the unit is 9° and the
        /// offset is 0.3° per event.
        /// </summary>
        internal void MoveHorizontalPosition(double _parameter_HorizontalPosition)
        {
            if (_private_ImageThumbnailGroupLength > 0)
            {
                double DoubleMoveTemp = _parameter_HorizontalPosition - _private_ImageThumbnailMouseLastHorizontalPosition;
                if (DoubleMoveTemp < 0)
                {
                    ImageThumbnailCameraAngle += _private_ImageThumbnailAngleOffsetValue;
                }
                else if (DoubleMoveTemp > 0)
                {
                    ImageThumbnailCameraAngle -= _private_ImageThumbnailAngleOffsetValue;
                }

                // The angle wraps between 0 and 360: any negative value becomes 360, and anything
                // above 360 becomes 0.
                if (ImageThumbnailCameraAngle < 0)
                {
                    ImageThumbnailCameraAngle = 360;
                }
                else if (ImageThumbnailCameraAngle > 360)
                {
                    ImageThumbnailCameraAngle = 0;
                }

                // The slot nearest the camera angle is selected without snapping the camera. At
                // 13.6° with a 9° unit, 1.51 rounds to slot 2. At 360° the result is 40, which
                // wraps to slot 0.
                ImageThumbnailChangeCurrentIndex(
                    (int)Math.Round(ImageThumbnailCameraAngle / _private_ImageThumbnailAngleUnitValue, 0),
                    false
                    );

                _private_ImageThumbnailMouseLastHorizontalPosition = _parameter_HorizontalPosition;
            }
        }

        /// <summary>
        /// Pins or unpins the info panel. Pinning shows it at full opacity with the given height,
        /// and unpinning hides it and restores height 30. Repeating the current state does nothing.
        /// </summary>
        internal void ImageInfoDisplayerFixedSwitch(bool _parameter_OnOff, double _parameter_ImageInfoDisplayerBoxHeight = 30)
        {
            if (_parameter_OnOff != _private_ImageInfoDisplayerIsFixed)
            {
                _private_ImageInfoDisplayerIsFixed = _parameter_OnOff;

                if (_parameter_OnOff)
                {
                    _private_ImageInfoDisplayerOpacity = 1;
                    _private_ImageInfoDisplayerHeight = _parameter_ImageInfoDisplayerBoxHeight;
                }
                else
                {
                    _private_ImageInfoDisplayerOpacity = 0;
                    _private_ImageInfoDisplayerHeight = 30;
                }

                NotifyPropertyChanged("ImageInfoDisplayerHeight");
                NotifyPropertyChanged("ImageInfoDisplayerOpacity");
                NotifyPropertyChanged("ImageInfoDisplayerIsFixed");
            }
        }

        /// <summary>
        /// Changes only the height and leaves the pinned state and opacity as they are.
        /// </summary>
        internal void ChangeImageInfoDisplayerHeight(double _parameter_Height)
        {
            _private_ImageInfoDisplayerHeight = _parameter_Height;

            NotifyPropertyChanged("ImageInfoDisplayerHeight");
        }

        /// <summary>
        /// Sets every info text to null, raising a notification for each. The null value is what
        /// lets CreateImageInfo reload later.
        /// </summary>
        internal void ClearImageInfo()
        {
            ImageInfoFileNameText = null;
            ImageInfoDirectoryNameText = null;
            ImageInfoFileSizeText = null;
            ImageInfoCreationDateTimeText = null;
            ImageInfoLastWriteDateTimeText = null;
            ImageInfoLastAccessDateTimeText = null;
            ImageInfoMD5Text = null;
            ImageInfoSHA1Text = null;
        }

        /// <summary>
        /// Loads info on demand only if the name or a hash is still null and the absolute index
        /// lies inside the path collection. An empty-string hash that is still pending counts as
        /// loaded, so this call does not queue it twice.
        /// </summary>
        internal void CreateImageInfo()
        {
            if ((ImageInfoFileNameText == null || ImageInfoMD5Text == null || ImageInfoSHA1Text == null)
                && _private_ImageSelectedIndex >= 0
                && _private_ImageSelectedIndex < _private_ParentWindow._public_ImagePathCollection.Length)
            {
                GetImageInfo();
            }
        }

        /// <summary>
        /// Steps the Z offset by 10 while it is inside -100 to 0 and a group is loaded. A negative
        /// argument raises the offset and any other argument lowers it. Overshoot is then clamped,
        /// so -100 with argument 1 gives -110, which is set back to -100.
        /// </summary>
        internal void CameraUpDown(int _parameter_ImageThumbnailCameraPositionOffsetZOffset)
        {
            if (ImageThumbnailCameraPositionOffsetZ >= -100 && ImageThumbnailCameraPositionOffsetZ <= 0 && _private_ImageThumbnailGroupLength > 0)
            {
                if (_parameter_ImageThumbnailCameraPositionOffsetZOffset < 0)
                {
                    ImageThumbnailCameraPositionOffsetZ += 10;
                }
                else
                {
                    ImageThumbnailCameraPositionOffsetZ -= 10;
                }
            }


            if (ImageThumbnailCameraPositionOffsetZ < -100)
            {
                ImageThumbnailCameraPositionOffsetZ = -100;
            }
            else if (ImageThumbnailCameraPositionOffsetZ > 0)
            {
                ImageThumbnailCameraPositionOffsetZ = 0;
            }
        }

        /// <summary>
        /// Moves the selection by the given offset. ImageThumbnailChangeCurrentIndex wraps past
        /// either end and turns the camera.
        /// </summary>
        private void CameraLeftRight(int _parameter_ImageThumbnailSelectedIndexOffset)
        {
            ImageThumbnailChangeCurrentIndex(
                _private_ImageThumbnailSelectedIndex + _parameter_ImageThumbnailSelectedIndexOffset, 
                true);
        }
    

        // Slider and Text.
        private void SetImageThumbnailIndexDisplayerText(string _parameter_TextString)
        {
            // Stores the text and notifies; the property has no setter of its own.
            _private_ImageThumbnailIndexDisplayerText = _parameter_TextString;

            NotifyPropertyChanged("ImageThumbnailIndexDisplayerText");
        }

        /// <summary>
        /// Wraps the requested slot: with 40 thumbnails, 40 becomes 0 and -1 becomes 39. With an
        /// empty group, positive values become 0 and negative ones -1. Nothing else happens when
        /// the slot is unchanged.
        /// </summary>
        private void ImageThumbnailChangeCurrentIndex(int _parameter_CurrentIndex, bool _parameter_CanAutoChangeCameraAngle = true)
        {
            if (_parameter_CurrentIndex > _private_ImageThumbnailGroupLength - 1)
            {
                _parameter_CurrentIndex = 0;
            }
            else if (_parameter_CurrentIndex < 0)
            {
                _parameter_CurrentIndex = _private_ImageThumbnailGroupLength - 1;
            }

            if (_parameter_CurrentIndex != _private_ImageThumbnailSelectedIndex)
            {
                _private_ImageThumbnailSelectedIndex = _parameter_CurrentIndex;

                if (_parameter_CanAutoChangeCameraAngle)
                {
                    // The camera faces the selected slot: slot 5 of 40 puts it at 5 × 9° = 45°.
                    ImageThumbnailCameraAngle = _private_ImageThumbnailAngleUnitValue * _private_ImageThumbnailSelectedIndex;
                }

                // Notifies the slider value, whose getter returns this slot, then refreshes the
                // index text and info.
                NotifyPropertyChanged("ImageThumbnailIndexSliderValue");

                SetImageInfo();
            }
        }

        private void SetImageInfo()
        {
            // Absolute index equals origin plus slot, for example 200 + 37 = 237.
            _private_ImageSelectedIndex = _private_ImageThumbnailGroupOriginIndex + _private_ImageThumbnailSelectedIndex;

            // The displayed index is one-based, so absolute index 237 shows as "238 / 250 ( 201 -
            // 250 )".
            SetImageThumbnailIndexDisplayerText((_private_ImageSelectedIndex + 1).ToString() + _private_ImageThumbnailIndexDisplayerString);


            if (ImageInfoDisplayerIsFixed)
            {
                GetImageInfo();
            }
        }

        /// <summary>
        /// Fills the name, folder, size and three timestamps synchronously from FileInfo, and
        /// queues both hashes. When the file no longer exists the texts keep their previous values.
        /// </summary>
        private void GetImageInfo()
        {
            if (_private_ImageThumbnailGroupLength > 0)
            {
                FileInfo FileInfoTemp = new FileInfo(_private_ParentWindow._public_ImagePathCollection[_private_ImageSelectedIndex]);

                if (FileInfoTemp.Exists)
                {
                    ImageInfoFileNameText = FileInfoTemp.Name;

                    ImageInfoDirectoryNameText = FileInfoTemp.DirectoryName;

                    ImageInfoFileSizeText = StaticFunction.GetFileSize(FileInfoTemp.Length);

                    ImageInfoCreationDateTimeText = FileInfoTemp.CreationTime.ToLongDateString() + "   " + FileInfoTemp.CreationTime.ToLongTimeString();

                    ImageInfoLastWriteDateTimeText = FileInfoTemp.LastWriteTime.ToLongDateString() + "   " + FileInfoTemp.LastWriteTime.ToLongTimeString();

                    ImageInfoLastAccessDateTimeText = FileInfoTemp.LastAccessTime.ToLongDateString() + "   " + FileInfoTemp.LastAccessTime.ToLongTimeString();
                
                    // The empty strings mark the hashes as pending until the queued work below
                    // replaces them.
                    ImageInfoMD5Text = "";

                    ImageInfoSHA1Text = "";

                    // The MD5 hash is computed at ApplicationIdle, with the absolute index passed
                    // in as it was at queue time. The result is applied only if that index is
                    // still selected. Any exception is swallowed and leaves the empty string.
                    _private_ParentWindow.Dispatcher.BeginInvoke(DispatcherPriority.ApplicationIdle, new Action<int>((_ImageSelectedIndex) =>
                        {
                            try
                            {
                                string StringTemp = GetHashString(_ImageSelectedIndex, true);

                                if (_ImageSelectedIndex == _private_ImageSelectedIndex)
                                {
                                    ImageInfoMD5Text = StringTemp;
                                }
                            }
                            catch { }
                        }), _private_ImageSelectedIndex);

                    // The SHA1 hash is queued the same way and discarded if the selection has
                    // moved on by the time it finishes.
                    _private_ParentWindow.Dispatcher.BeginInvoke(DispatcherPriority.ApplicationIdle, new Action<int>((_ImageSelectedIndex) =>
                    {
                        try
                        {
                            string StringTemp = GetHashString(_ImageSelectedIndex, false);

                            if (_ImageSelectedIndex == _private_ImageSelectedIndex)
                            {
                                ImageInfoSHA1Text = StringTemp;
                            }
                        }
                        catch { }
                    }), _private_ImageSelectedIndex);
                }
            }
        }

        /// <summary>
        /// Lays out the current group. The synchronous part fixes group bounds, the index suffix,
        /// the slot angle and the camera angle. The queued part positions slots, sets the camera
        /// and lights and queues one decode per path. A false argument fills slots from the end and
        /// selects the last one.
        /// </summary>
        private void CreateImageThumbnail(bool _parameter_NextOrPrevious = true)
        {
            // Shows the wait note and clears info until the new group's selection is set.
            SetImageThumbnailIndexDisplayerText(_private_WaitNote);

            ClearImageInfo();

            _private_ImageThumbnailGroupOriginIndex = _private_ImageThumbnailGroupSelectedIndex * _private_const_ImageThumbnailGroupSize;

            // The last absolute index is clamped to the list end: group 2 of 250 paths gives 299,
            // clamped to 249, so the group length is 249 - 200 + 1 = 50.
            int ImageThumbnailGroupOffsetIndex = _private_ImageThumbnailGroupOriginIndex + _private_const_ImageThumbnailGroupSize - 1;

            if (ImageThumbnailGroupOffsetIndex >= _private_ParentWindow._public_ImagePathCollection.Length)
            {
                ImageThumbnailGroupOffsetIndex = _private_ParentWindow._public_ImagePathCollection.Length - 1;
            }

            _private_ImageThumbnailGroupLength = ImageThumbnailGroupOffsetIndex - _private_ImageThumbnailGroupOriginIndex + 1;

            NotifyPropertyChanged("ImageThumbnailIndexSliderVisibility");
            NotifyPropertyChanged("ImageInfoDisplayerVisibility");

            // With 50 thumbnails the slider runs from 0 to 49.
            ImageThumbnailIndexSliderMaximum = _private_ImageThumbnailGroupLength - 1;

            if (_private_ImageThumbnailGroupCount > 1)
            {
                _private_ImageThumbnailIndexDisplayerString = " / " + _private_ParentWindow._public_ImagePathCollection.Length.ToString()
                    + " ( " + (_private_ImageThumbnailGroupOriginIndex + 1).ToString() + " - " + (ImageThumbnailGroupOffsetIndex + 1).ToString() + " )";
            }
            else
            {
                _private_ImageThumbnailIndexDisplayerString = " / " + _private_ParentWindow._public_ImagePathCollection.Length.ToString();
            }

            // With 50 thumbnails each slot is 7.2° apart, and each drag event turns the camera by
            // 0.24°.
            _private_ImageThumbnailAngleUnitValue = 360.0 / _private_ImageThumbnailGroupLength;

            _private_ImageThumbnailAngleOffsetValue = _private_ImageThumbnailAngleUnitValue / 30;

            // The camera angle comes from whichever slot is selected at this moment, which callers
            // set before the call.
            ImageThumbnailCameraAngle = _private_ImageThumbnailAngleUnitValue * _private_ImageThumbnailSelectedIndex;


            // A new GUID here means loads still queued from the previous layout fail their GUID
            // check and write nothing.
            _private_ImageThumbnailLoadingGUID = Guid.NewGuid();

            // The layout runs at Background priority with this layout's GUID passed as its
            // argument. Any exception aborts the remaining layout silently.
            _private_ParentWindow.Dispatcher.BeginInvoke(DispatcherPriority.Background, new Action<Guid>((_CreateImageThumbnailGUID) =>
                {
                    try
                    {
                        double DoubleAngleTemp = _private_ImageThumbnailAngleUnitValue * Math.PI / 180;

                        // The ring radius grows in steps of 50 for every four images, with a
                        // minimum of one step. For example, 50 images give floor(12.5) = 12, so
                        // the radius is 600. Two images give 0, raised to 1, so the radius is 50.
                        int IntGroupTemp = (int)Math.Floor(_private_ImageThumbnailGroupLength / 4.0);

                        if (IntGroupTemp < 1)
                        {
                            IntGroupTemp = 1;
                        }

                        int IntOffsetTemp = IntGroupTemp * 50;


                        // With one or two images the camera uses fixed values instead of the
                        // arc-based formula.
                        if (_private_ImageThumbnailGroupLength < 3)
                        {
                            ImageThumbnailCameraFarPlaneDistance = 300;
                            ImageThumbnailCameraPosition = new Point3D(0, 0, 200);
                            ImageThumbnailCameraFieldOfView = 120;
                        }
                        else
                        {
                            // Frames an arc of up to 10 slots. For 50 images k = min(10, 12) = 10,
                            // and the arc is 72°.
                            int IntAngleUnitOffset = 10;

                            if (IntAngleUnitOffset > IntGroupTemp)
                            {
                                IntAngleUnitOffset = IntGroupTemp;
                            }

                            double DoubleAccumulateAngle = DoubleAngleTemp * IntAngleUnitOffset;

                            // Continuing the example: the far plane is 150 + (1 - cos 72°) × 600 ≈
                            // 565, and the camera sits at Z = 750.
                            ImageThumbnailCameraFarPlaneDistance = 150 + (1 - Math.Cos(DoubleAccumulateAngle)) * IntOffsetTemp;

                            ImageThumbnailCameraPosition = new Point3D(0, 0, 150 + IntOffsetTemp);

                            // Twice the arctangent converted to degrees. For the example this is 2
                            // × atan(0.951 × 1100 / 565) ≈ 123°.
                            ImageThumbnailCameraFieldOfView = Math.Atan(Math.Sin(DoubleAccumulateAngle) * (IntOffsetTemp + 500) / ImageThumbnailCameraFarPlaneDistance) * 360 / Math.PI;
                        }

                        // Both spots sit at the camera's depth, 50 units to either side. Their
                        // cones follow the new field of view, a third of it inside and all of it
                        // outside.
                        ImageThumbnailLightLeftPosition = new Point3D(-50, 0, ImageThumbnailCameraPosition.Z);
                        ImageThumbnailLightLeftInnerConeAngle = ImageThumbnailCameraFieldOfView / 3;
                        ImageThumbnailLightLeftOuterConeAngle = ImageThumbnailCameraFieldOfView;

                        ImageThumbnailLightRightPosition = new Point3D(50, 0, ImageThumbnailCameraPosition.Z);
                        ImageThumbnailLightRightInnerConeAngle = ImageThumbnailCameraFieldOfView / 3;
                        ImageThumbnailLightRightOuterConeAngle = ImageThumbnailCameraFieldOfView;


                        // Forward layouts start at angle 0 with slot 0 and the group's first path,
                        // stepping +1 through both.
                        double DoubleAngleOffsetTemp = 0;

                        int IndexControllerTemp = 1;

                        int IntPhotoIndexTemp = _private_ImageThumbnailGroupOriginIndex;

                        int IntImageIndexTemp = 0;

                        // A reverse layout selects the last slot, counts both indices down from
                        // slot 99 and the group's last path, and starts at -unit. The last path
                        // therefore lands at -unit, the same direction as angle (length - 1) ×
                        // unit.
                        if (_parameter_NextOrPrevious == false)
                        {
                            ImageThumbnailChangeCurrentIndex(-1);

                            IntPhotoIndexTemp = ImageThumbnailGroupOffsetIndex;

                            IndexControllerTemp = -1;

                            DoubleAngleOffsetTemp = 0 - DoubleAngleTemp;

                            DoubleAngleTemp = 0 - DoubleAngleTemp;

                            IntImageIndexTemp = _private_const_ImageThumbnailGroupSize - 1;
                        }


                        // Runs once per path in the group, upward to the last path or downward to
                        // the first.
                        while ((_parameter_NextOrPrevious == true && IntPhotoIndexTemp <= ImageThumbnailGroupOffsetIndex) || (_parameter_NextOrPrevious == false && IntPhotoIndexTemp > _private_ImageThumbnailGroupOriginIndex - 1))
                        {
                            try
                            {
                                // Shows the slot and its loading indicator before its pixels
                                // arrive.
                                _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[IntImageIndexTemp].ScaleX = 1;
                                _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[IntImageIndexTemp].ScaleY = 1;
                                _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[IntImageIndexTemp].ScaleZ = 1;

                                _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleX = 1;
                                _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleY = 1;
                                _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleZ = 1;

                                // Places the slot on a circle of the chosen radius: angle 0 is at
                                // (0, 0, radius) on the camera's side, and positive angles move
                                // toward +X. The rotation assumes the template's Rotation is an
                                // AxisAngleRotation3D and turns the pad by the same angle in
                                // degrees.
                                _private_ImageThumbnailPositionTransformCollection[IntImageIndexTemp].OffsetX = Math.Sin(DoubleAngleOffsetTemp) * IntOffsetTemp;
                                _private_ImageThumbnailPositionTransformCollection[IntImageIndexTemp].OffsetZ = Math.Cos(DoubleAngleOffsetTemp) * IntOffsetTemp;
                                ((AxisAngleRotation3D)_private_ImageThumbnailAngleTransformCollection[IntImageIndexTemp].Rotation).Angle = DoubleAngleOffsetTemp * 180 / Math.PI;

                                // Each decode is queued at ContextIdle, below the Background
                                // priority of this layout, so every slot is placed before any
                                // image loads. The slot index and path are passed as arguments,
                                // fixing the loop's values at queue time.
                                _private_ParentWindow.Dispatcher.BeginInvoke(DispatcherPriority.ContextIdle, new Action<int, string>((_IndexTemp, _ImageFilePath) =>
                                    {
                                        // Skips the whole decode when a newer layout has replaced
                                        // the GUID, so a stale load never overwrites a slot now
                                        // showing another path.
                                        if (_CreateImageThumbnailGUID == _private_ImageThumbnailLoadingGUID)
                                        {
                                            try
                                            {
                                                int IntWidthTemp = _private_const_ImageThumbnailSize;
                                                int IntHeightTemp = _private_const_ImageThumbnailSize;

                                                byte[] ByteTemp = new byte[_private_const_ImageThumbnailByteLength];

                                                try
                                                {
                                                    System.Drawing.Bitmap BitmapFileTemp = new System.Drawing.Bitmap(_ImageFilePath);

                                                    // Larger images are scaled to fit 300 with the
                                                    // aspect ratio kept, using integer division. For
                                                    // example, a 1200 × 800 image becomes 300 × 200.
                                                    // Images within 300 × 300 keep their own size.
                                                    if (BitmapFileTemp.Height > _private_const_ImageThumbnailSize || BitmapFileTemp.Width > _private_const_ImageThumbnailSize)
                                                    {
                                                        if (BitmapFileTemp.Height > BitmapFileTemp.Width)
                                                        {
                                                            IntWidthTemp = _private_const_ImageThumbnailSize * BitmapFileTemp.Width / BitmapFileTemp.Height;
                                                        }
                                                        else
                                                        {
                                                            IntHeightTemp = _private_const_ImageThumbnailSize * BitmapFileTemp.Height / BitmapFileTemp.Width;
                                                        }
                                                    }
                                                    else
                                                    {
                                                        IntHeightTemp = BitmapFileTemp.Height;
                                                        IntWidthTemp = BitmapFileTemp.Width;
                                                    }

                                                    // Draws onto a transparent 300 × 300 canvas,
                                                    // centred: the 300 × 200 example is offset by (0,
                                                    // 50).
                                                    System.Drawing.Bitmap BitmapThumbnailTemp = new System.Drawing.Bitmap(_private_const_ImageThumbnailSize, _private_const_ImageThumbnailSize, System.Drawing.Imaging.PixelFormat.Format32bppArgb);

                                                    System.Drawing.Graphics GraphicsTemp = System.Drawing.Graphics.FromImage(BitmapThumbnailTemp);

                                                    GraphicsTemp.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;

                                                    GraphicsTemp.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

                                                    GraphicsTemp.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;

                                                    GraphicsTemp.Clear(System.Drawing.Color.Transparent);

                                                    GraphicsTemp.DrawImage(
                                                        BitmapFileTemp,
                                                        (_private_const_ImageThumbnailSize - IntWidthTemp) / 2,
                                                        (_private_const_ImageThumbnailSize - IntHeightTemp) / 2,
                                                        IntWidthTemp,
                                                        IntHeightTemp
                                                        );

                                                    GraphicsTemp.Flush();

                                                    GraphicsTemp.Dispose();

                                                    BitmapFileTemp.Dispose();

                                                    // GetHbitmap creates a GDI bitmap. It is wrapped as
                                                    // a BitmapSource, its pixels are copied into the
                                                    // buffer at stride 1200, and the handle is then
                                                    // released with StaticFunction.DeleteObject.
                                                    IntPtr IntPtrTemp = BitmapThumbnailTemp.GetHbitmap();

                                                    System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                                                        IntPtrTemp,
                                                        IntPtr.Zero,
                                                        Int32Rect.Empty,
                                                        BitmapSizeOptions.FromEmptyOptions()
                                                        ).
                                                        CopyPixels(
                                                        ByteTemp,
                                                        _private_const_ImageThumbnailStride,
                                                        0
                                                        );

                                                    StaticFunction.DeleteObject(IntPtrTemp);

                                                    BitmapThumbnailTemp.Dispose();
                                                }
                                                catch { }


                                                if (_CreateImageThumbnailGUID == _private_ImageThumbnailLoadingGUID)
                                                {
                                                    // Writes the whole 300 × 300 rectangle into the
                                                    // slot's shared bitmap, sets the file name and
                                                    // collapses the loading indicator.
                                                    _private_ImageThumbnailSourceCollection[_IndexTemp].WritePixels(_private_ImageThumbnailRect, ByteTemp, _private_const_ImageThumbnailStride, 0);
                                                    _private_ImageThumbnailFileNameCollection[_IndexTemp].Text = Path.GetFileName(_ImageFilePath);
                                                    _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[_IndexTemp].ScaleX = 0;
                                                    _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[_IndexTemp].ScaleY = 0;
                                                    _private_ImageThumbnailLoadingWaitSignalLightSwitchTransformCollection[_IndexTemp].ScaleZ = 0;
                                                }

                                                ByteTemp = null;
                                            }
                                            catch { }
                                        }

                                        // Forces a collection after every queued load, including
                                        // loads skipped by the GUID check.
                                        GC.Collect();
                                    }), IntImageIndexTemp, _private_ParentWindow._public_ImagePathCollection[IntPhotoIndexTemp]);

                                // The ring angle advances only after a slot was positioned and
                                // queued without an exception, while both indices below advance
                                // regardless.
                                DoubleAngleOffsetTemp += DoubleAngleTemp;
                            }
                            catch { }

                            IntImageIndexTemp += IndexControllerTemp;

                            IntPhotoIndexTemp += IndexControllerTemp;
                        }


                        // Hides slots the group does not use. A forward layout of 50 collapses
                        // slots 50–99, and a reverse layout of 50 collapses slots 49 down to 0.
                        if (_parameter_NextOrPrevious)
                        {
                            if (IntImageIndexTemp < _private_const_ImageThumbnailGroupSize)
                            {
                                while (IntImageIndexTemp < _private_const_ImageThumbnailGroupSize)
                                {
                                    _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleX = 0;
                                    _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleY = 0;
                                    _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleZ = 0;

                                    IntImageIndexTemp++;
                                }
                            }
                        }
                        else
                        {
                            if (IntImageIndexTemp > -1)
                            {
                                while (IntImageIndexTemp > -1)
                                {
                                    _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleX = 0;
                                    _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleY = 0;
                                    _private_ImageThumbnailSwitchTransformCollection[IntImageIndexTemp].ScaleZ = 0;

                                    IntImageIndexTemp--;
                                }
                            }
                        }
                    }
                    catch { }
                }), _private_ImageThumbnailLoadingGUID);

            // Runs synchronously, before the queued layout, so the index text and info use the new
            // origin at once. A reverse layout then reselects the last slot once it runs.
            SetImageInfo();
        }

        /// <summary>
        /// Returns the file's hash as uppercase hex, two characters per byte: 32 characters for MD5
        /// and 40 for SHA1. A missing file gives an empty string, while errors opening or reading
        /// it propagate to the caller.
        /// </summary>
        private string GetHashString(int _parameter_FileIndex, bool _parameter_MD5OrSHA1)
        {
            StringBuilder StringBuilderTemp = new StringBuilder();

            if (File.Exists(_private_ParentWindow._public_ImagePathCollection[_parameter_FileIndex]))
            {
                using (FileStream FileStreamTemp = new FileStream(_private_ParentWindow._public_ImagePathCollection[_parameter_FileIndex], FileMode.Open, FileAccess.Read))
                {
                    if (_parameter_MD5OrSHA1)
                    {
                        System.Security.Cryptography.MD5 MD5Temp = System.Security.Cryptography.MD5.Create();

                        byte[] BytesTemp = MD5Temp.ComputeHash(FileStreamTemp);
                        foreach (byte ByteTemp in BytesTemp)
                        {
                            StringBuilderTemp.Append(ByteTemp.ToString("X2"));
                        }

                        MD5Temp.Clear();
                    }
                    else
                    {
                        System.Security.Cryptography.SHA1 SHA1Temp = System.Security.Cryptography.SHA1.Create();

                        byte[] BytesTemp = SHA1Temp.ComputeHash(FileStreamTemp);
                        foreach (byte ByteTemp in BytesTemp)
                        {
                            StringBuilderTemp.Append(ByteTemp.ToString("X2"));
                        }

                        SHA1Temp.Clear();
                    }

                    FileStreamTemp.Close();
                }
            }

            return StringBuilderTemp.ToString();
        }

        /// <summary>
        /// Wraps a group index by a single step: any negative value becomes the last group, and any
        /// value at or above the count becomes 0. It does not take a modulo, so with 3 groups an
        /// input of 7 also returns 0.
        /// </summary>
        private int GetCorrectGroupIndex(int _parameter_GroupIndexOffset)
        {
            if (_parameter_GroupIndexOffset < 0)
            {
                return _private_ImageThumbnailGroupCount - 1;
            }
            else if (_parameter_GroupIndexOffset >= _private_ImageThumbnailGroupCount)
            {
                return 0;
            }
            else
            {
                return _parameter_GroupIndexOffset;
            }
        }
    }
}

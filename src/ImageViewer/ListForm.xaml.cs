using System;
using System.Diagnostics;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using ViewModel;

namespace ImageViewer
{
    public partial class ListForm : System.Windows.Window
    {
        // Declare Variables used throughout:
        public static readonly List<string> ImageExtensions = new List<string> { ".JPG", ".JPE", ".BMP", ".GIF", ".PNG", ".JPEG" }; // Supported file extensions for images
        private FavouriteFolderWriter ffWriter = new FavouriteFolderWriter(); // Favourite Folders .txt
        private FavouriteImageWriter ffImageWriter = new FavouriteImageWriter(); // Favourite Images .txt
        private int CMOption = 1; // Store Context Menu Order sorting option
        private string text; // Store Text used by Submit Button
        private FileInfo[] files = null; // Store the files in the Directory
        public List<List<string>> AllFolders { get { return allFolders; } set { allFolders = value; } } // Stores folders read from the favouriteFolders.txt file
        private TreeViewClass tView; // The Treeview class used
        private List<List<string>> allFolders; //stores the list of all folders read from the favouriteFolders.txt
        private List<List<object>> allImages; //stores the list of all images read from the favouriteImages.txt
        private ContextMenu defaultMenu; //stores a right mouse click menu panel
        private DirectoryInfo directoryForSubmit; //indicates the directory that will be used by the submit button
        private ObservableCollection<ViewModel.ImageSet> imageList; //a list of all the images in a particular directory in the form of ObservableCollection

        public ObservableCollection<ImageSet> ImageList // Store list of images in a selected directory in the form of Observable Collection
        {
            get { return imageList; }
            set { imageList = value; }
        }

    public ListForm()
        {
            imageList = new ObservableCollection<ImageSet>(); // Instantiate Variable
            defaultMenu = new ContextMenu(); // Instantiate a Default ContextMenu
            InitializeComponent(); // Initialize Components used in the XAML file
            tView = new TreeViewClass(treeView); // Instantiate TreeViewClass by passing the TreeView component
            addDirToTreeView(); // Add the Root Directories to the Treeview

            text = URLTextBox.Text;
            ffWriter.initialize(); //Initializes the favouriteFolders.txt
            allFolders = ffWriter.readFolder(); //Reads all the folders in the favouriteFolders.txt and puts it in a list
            allImages = ffImageWriter.readFolder(); //Reads all the images in the favouriteImages.txt and puts it in a list
            URLTextBox.Focus(); //Focus on the URL TextBox
        }
        /// <summary>
        /// A function that adds all the top-folders of the directory and adds it to the treeview
        /// </summary>
        private void addDirToTreeView()
        {
            string[] LogicalDrives = System.Environment.GetLogicalDrives();
            try
            {
                foreach (var LogicalDrive in LogicalDrives)
                {
                    TreeViewItem tvi = new TreeViewItem();
                    tvi.Header = LogicalDrive.Remove(2, 1); //Remove Trailing Backslash in drive Name
                    tvi.Tag = tvi.Header; // Set TAG as Header
                    this.treeView.Items.Add(tvi);
                    tView.Leaves.Add(tvi);
                    tView.testLeaves.Add(tvi);
                }
            }
            catch (IOException)
            {
                //will catch the error that the USB drive has been disconnected and prevents the crash of the program.
            }

            TreeViewItem clickedTVI = treeView.Items[0] as TreeViewItem;
            tView.addDirectories(clickedTVI);
        }

        /// <summary>
        /// A function that when the item in the treeview has been changed, it will update the text in the textbox and proceed to add the images in the directory into the listbox
        /// </summary>
        private void treeView_SelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            TreeView tempTreeView = sender as TreeView;
            TreeViewItem tvi = tempTreeView.SelectedItem as TreeViewItem;

            if (tvi == null)
            {
                this.tView.refreshTreeView();
            }
            else
            {
                this.URLTextBox.Text = tvi.Tag + "";
                if ((tvi.Tag + "").Length < 2) this.URLTextBox.Text = tvi.Header + "";
                tvi.BringIntoView();
                tvi.Focus();
            }
            tView.addDirectories(tvi);
        }

        /// <summary>
        /// A function that navigates through the client by passing a directory name via the URL Textbox and upon button click, displaying the images in the listbox
        /// </summary>
        private void URLSubmitBtn_Click(object sender, RoutedEventArgs e)
        {
            string directoryname = URLTextBox.Text;
            DirectoryInfo diForSubmit = new DirectoryInfo(directoryname);

            if (diForSubmit.Exists)
            {
                if (directoryname.Contains(":")) diForSubmit = new DirectoryInfo(directoryname + "\\");
                tView.gotoDirectory(diForSubmit);
                addItemsTolView(diForSubmit);
            }
            else
            {
                System.Windows.MessageBox.Show("URL does not exist!");
            }
        }

        /// <summary>
        /// A function that passes the clicked file to the Image Screen
        /// </summary>
        private void listBox_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var listBox = sender as ListBox;
            var image = e.OriginalSource as Image;
            //Check if it is an image and only open it for 1 image
            if (image != null)
            {
                var IS = new ImageScreen(listBox, image);
                IS.Show();
                IS.Focus();
            }
        }

        /// <summary>
        /// A function that when an item in the treeview is double clicked, it will update the text in the textbox and proceed to add the images in the directory into the listbox
        /// </summary>
        private void treeView_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (e.OriginalSource.GetType().Equals(typeof(TextBlock)))
            {
                URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }
        // Sort by Alphabetical Name
        private void CMOrderAlphabetical_Click(object sender, RoutedEventArgs e)
        {
            CMOption = 1;
            URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
        }
        // Sort by Creation Time
        private void CMOrderCreationDate_Click(object sender, RoutedEventArgs e)
        {
            CMOption = 2;
            URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
        }

        /// <summary>
        /// A function that opens a tagging window to tag a folder 
        /// </summary>
        private void CMTag_Click(object sender, RoutedEventArgs e)
        {
            TagWindow tw = new TagWindow(URLTextBox.Text, this, 1);
            tw.tagOrFavourite(true);
            tw.Show();
        }
        /// <summary>
        /// A function that opens a tagging window to add a folder to favourites
        /// </summary>
        private void CMFavourite_Click(object sender, RoutedEventArgs e)
        {
            TagWindow tw = new TagWindow(URLTextBox.Text, this, 2);
            tw.tagOrFavourite(false);
            tw.Show();
        }
        /// <summary>
        /// A function that removes a folder from the tagVault
        /// </summary>
        private void CMRemoveTag_Click(object sender, RoutedEventArgs e)
        {
            TagWindow tw = new TagWindow(URLTextBox.Text, this, 1);
            tw.addListToTagVault(tw.excludeTagFromTagVault(tw.createMainTag(URLTextBox.Text)));
            tw.Close();
        }

        /// <summary>
        /// A function that removes a folder from the favouriteFolders.txt 
        /// </summary>
        private void CMRemoveFavourite_Click(object sender, RoutedEventArgs e)
        {
            allFolders = ffWriter.readFolder();
            string path = URLTextBox.Text;
            DirectoryInfo dir = new DirectoryInfo(path);
            string name = "";

            if (path.Length <= 3)
            {
                name = path;
            }
            else
            {
                name = dir.Name;
            }
            Folders f = new Folders();
            f.FolderName = name;
            f.FolderPath = path;

            while (ffWriter.checkSubFolderExists(allFolders, path))
            {
                ffWriter.removeSubFolderFromList(allFolders, f, null);
            }

            ffWriter.writeListToFile(allFolders);
        }
        // Raise the button click event after hitting enter in the URL Textbox
        private void URLTextBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Return))
            {
                URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }

        /// <summary>
        /// A function that open the current folder in windows explorer
        /// </summary>
        private void TopFolderButton_Click(object sender, RoutedEventArgs e)
        {
            ProcessStartInfo startinfo = new ProcessStartInfo();
            startinfo.FileName = "explorer.exe";
            startinfo.Arguments = "\"" + URLTextBox.Text.Replace("\"", "") + "\"";
            Process.Start(startinfo);
        }

        /// <summary>
        /// A function that allows navigation through the client via Keyboard
        /// </summary>
        private void listBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Return))
            {
                //Get the image path and calls ImageScreen.cs to view selected image
                foreach (var item in listBox.SelectedItems)
                {
                    if (item.GetType().Equals(typeof(ImageSet)))
                    {
                        ListBox listBox = sender as ListBox;
                        Image image = new Image();
                        image.Source = new BitmapImage(new Uri((item as ImageSet).ImagePath));
                        var IS = new ImageScreen(listBox, image);
                        IS.Show();
                        IS.Focus();
                    }
                }
            }
            // Key backspace to go to previous folder
            if (e.Key.Equals(Key.Back))
            {
                String currentDir = URLTextBox.Text;
                String prevDir = Path.GetDirectoryName(currentDir);

                if (currentDir.Length > 3)
                {
                    URLTextBox.Text = prevDir;
                    URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
                }
            }
        }
        
        /// <summary>
        /// Grid Splitter function that allows both the treeview and the listbox to have individually verticle scroll bars
        /// </summary>
        private void ScrollViewer_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            ScrollViewer scv = (ScrollViewer)sender;
            scv.ScrollToVerticalOffset(scv.VerticalOffset - e.Delta);
            e.Handled = true;
        }
        //Context menu when an image is right clicked
        private void imageContextMenu()
        {
            listBox.ContextMenu = null;
            defaultMenu.Items.Clear();

            MenuItem CMTagThisImage = new MenuItem();
            CMTagThisImage.Header = "Tag this Image";
            CMTagThisImage.Click += tagImage_Click;

            MenuItem CMFavouriteThisImage = new MenuItem();
            CMFavouriteThisImage.Header = "Favourite this Image";
            CMFavouriteThisImage.Click += favouriteImage_Click;

            MenuItem CMUntagThisImage = new MenuItem();
            CMUntagThisImage.Header = "Remove Tag from this Image";
            CMUntagThisImage.Click += unTagImage_Click;

            MenuItem CMUnfavouriteThisImage = new MenuItem();
            CMUnfavouriteThisImage.Header = "Remove Favourite from this Image";
            CMUnfavouriteThisImage.Click += unFavouriteImage_Click;

            defaultMenu.Items.Add(CMTagThisImage);
            defaultMenu.Items.Add(CMFavouriteThisImage);
            defaultMenu.Items.Add(new Separator());
            defaultMenu.Items.Add(CMUntagThisImage);
            defaultMenu.Items.Add(CMUnfavouriteThisImage);
            listBox.ContextMenu = defaultMenu;
        }

        /// <summary>
        /// A function that when this method is called, removes the selected image from the vault in tagVault.txt
        /// </summary>
        private void unTagImage_Click(object sender, RoutedEventArgs e)
        {
            TagWindow tw = new TagWindow((listBox.SelectedItem as ImageSet).ImagePath, this, 4);
            tw.addListToTagVault(tw.excludeTagFromTagVault(tw.createMainTag((listBox.SelectedItem as ImageSet).ImagePath)));
            tw.Close();
        }

        /// <summary>
        /// A function that when an image within a tagged directory is right clicked, brinds up the tagging window.
        /// </summary>
        private void tagImage_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItems.Count < 2)
            {
                TagWindow tw = new TagWindow((listBox.SelectedItem as ImageSet).ImagePath, this, 4);
                tw.tagOrFavourite(true);
                tw.Show();
            }
            else
            {
                foreach (ImageSet i in listBox.SelectedItems)
                {
                    TagWindow tw = new TagWindow(i.ImagePath, this, 4);
                    tw.tagOrFavourite(true);
                    tw.ShowDialog();
                }
            }
        }
        //Triggers bringing up context menu when right clicking an empty area within the listbox
        private void folderContextMenu()
        {
            defaultMenu.Items.Clear();

            MenuItem CMOrdering = new MenuItem();
            CMOrdering.Header = "OrderType";

            MenuItem CMAlphabetical = new MenuItem();
            CMAlphabetical.Header = "Alphabetical";
            CMAlphabetical.Click += CMOrderAlphabetical_Click;

            MenuItem CMCreationDate = new MenuItem();
            CMCreationDate.Header = "Creation Date";
            CMCreationDate.Click += CMOrderCreationDate_Click;

            MenuItem CMTagThisFolder = new MenuItem();
            CMTagThisFolder.Header = "Tag this Folder";
            CMTagThisFolder.Click += CMTag_Click;

            MenuItem CMFavouriteThisFolder = new MenuItem();
            CMFavouriteThisFolder.Header = "Favourite this Folder";
            CMFavouriteThisFolder.Click += CMFavourite_Click;

            MenuItem CMUntagThisFolder = new MenuItem();
            CMUntagThisFolder.Header = "Remove Tag from this Folder";
            CMUntagThisFolder.Click += CMRemoveTag_Click;

            MenuItem CMUnfavouriteThisFolder = new MenuItem();
            CMUnfavouriteThisFolder.Header = "Remove Favourite from this Folder";
            CMUnfavouriteThisFolder.Click += CMRemoveFavourite_Click;

            MenuItem CMOpenInExplorer = new MenuItem();
            CMOpenInExplorer.Header = "Open this Folder in Explorer";
            CMOpenInExplorer.Click += TopFolderButton_Click;

            CMOrdering.Items.Add(CMAlphabetical);
            CMOrdering.Items.Add(CMCreationDate);


            defaultMenu.Items.Add(CMOrdering);
            defaultMenu.Items.Add(new Separator());
            defaultMenu.Items.Add(CMTagThisFolder);
            defaultMenu.Items.Add(CMFavouriteThisFolder);
            defaultMenu.Items.Add(new Separator());
            defaultMenu.Items.Add(CMUntagThisFolder);
            defaultMenu.Items.Add(CMUnfavouriteThisFolder);
            defaultMenu.Items.Add(new Separator());
            defaultMenu.Items.Add(CMOpenInExplorer);
            listBox.ContextMenu = defaultMenu;
        }
        /// <summary>
        /// A function that when an image in a favourite folder is right clicked brings up the favourite window.
        /// </summary>
        private void favouriteImage_Click(object sender, RoutedEventArgs e)
        {
            TagWindow tw = new TagWindow((listBox.SelectedItem as ImageSet).ImagePath, this, 3);
            tw.tagOrFavourite(false);
            tw.Show();
        }

        /// <summary>
        /// When this method is called, remove the file from the favouriteImages.txt
        /// </summary>
        private void unFavouriteImage_Click(object sender, RoutedEventArgs e)
        {
            allImages = ffImageWriter.readFolder();
            ImageSet f = listBox.SelectedItem as ImageSet;
            while (ffImageWriter.checkImageExists(allImages, null, f))
            {
                ffImageWriter.removeImageFromList(allImages, f, null);
            }
            ffImageWriter.writeListToFile(allImages);
        }
        /// <summary>
        /// Checks if the element that has been right clicked is a ScrollViewer; no listbox.SelectedItem refers to Folder, 
        /// if not and type is an Image, triggers Image context menu, if not, 
        /// determines context menu appearances based on selected items
        /// </summary>
        private void listBox_MouseRightButtonUp(object sender, MouseButtonEventArgs e)
        {

            if (e.OriginalSource.GetType().Equals(typeof(ScrollViewer)))
            {
                listBox.SelectedItem = null;
                folderContextMenu();
            }
            else if (e.OriginalSource.GetType().Equals(typeof(Image)))
            {
                imageContextMenu();
            }
            else if (e.OriginalSource.GetType().Equals(typeof(TextBlock)))
            {
                imageContextMenu();
            }
            else
            {
                folderContextMenu();
            }
        }

        /// <summary>
        /// When an empty area within the listbox is clicked this will deselect any selected items.
        /// </summary>
        private void listBox_MouseUp(object sender, MouseButtonEventArgs e)
        {

            Object item = e.OriginalSource;
            if (item.GetType() == typeof(System.Windows.Controls.ScrollViewer)) listBox.SelectedItem = null;
        }

        /// <summary>
        /// A function that when the Key.Back is pressed, the app will navigate to the previous directory.
        /// </summary>
        private void ScrollViewer_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Back))
            {
                String currentDir = URLTextBox.Text;
                String prevDir = Path.GetDirectoryName(currentDir);

                if (currentDir.Length > 3)
                {
                    URLTextBox.Text = prevDir;
                    URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
                }
            }
        }
        // Redirects the user to the Menu Page on Home button click
        private void HomeBtn_Click(object sender, RoutedEventArgs e)
        {
            MenuPage mp = new MenuPage();
            mp.Show();
            this.Close();
        }


        [DllImport("shlwapi.dll", CharSet = CharSet.Unicode)]
        private static extern int StrCmpLogicalW(string psz1, string psz2);

        /// <summary>
        /// A function that sorts the list of files before proceeding to add them to the listbox.
        /// </summary>
        /// <param name="input"> A list of all the images/files in the selected directory</param>
        public void naturalSort(FileInfo[] input, int checker)
        {
            switch (checker)
            {
                case 1:
                    NaturalComparer NC = new NaturalComparer();
                    Array.Sort(input, (f1, f2) => NC.Compare(f1.FullName, f2.FullName));
                    break;
                case 2:
                    Array.Sort(input, (f1, f2) => f1.CreationTime.CompareTo(f2.CreationTime));
                    break;
            }
        }
        /// <summary>
        /// A function that will read the current directory and put everything into the list box
        /// </summary>
        public void addItemsTolView(DirectoryInfo dir)
        {
            if (listBox != null) listBox.Items.Clear();
            files = dir.GetFiles();
            naturalSort(files, CMOption);
            this.imageList = new ObservableCollection<ImageSet>();
            if (files.Length != 0)
            {
                foreach (FileInfo fi in files)
                {
                     if (isItImage(fi))
                    {
                        Image img = new Image();
                        try
                        {
                            img.Source = new BitmapImage(new Uri(fi.FullName, System.UriKind.Absolute));
                        }
                        catch (ArgumentException)
                        {
                            using (FileStream stream = new FileStream(fi.FullName, FileMode.Open, FileAccess.Read, FileShare.Read))
                            {
                                BitmapImage result = new BitmapImage();
                                stream.Seek(0, SeekOrigin.Begin);
                                result.BeginInit();
                                result.CreateOptions = BitmapCreateOptions.PreservePixelFormat | BitmapCreateOptions.IgnoreColorProfile;
                                result.CacheOption = BitmapCacheOption.OnLoad;
                                result.StreamSource = stream;
                                result.EndInit();
                                img.Source = result;
                            }
                        }
                        catch (Exception)
                        {
                            img.Source = new BitmapImage(new Uri(@"pack://application:,,,/Images/transparent.png"));
                        }
                        int width = (img.Source as BitmapSource).PixelWidth;
                        int height = (img.Source as BitmapSource).PixelHeight;
                        img.Width = 150; //limiting the width to 150
                        img.Height = 150; //limiting the height to 150
                        img.Tag = fi.FullName;
                        string _name = fi.Name ?? "";
                        imageList.Add(new ImageSet { ImageWidth = width, ImageHeight = height, ImageName = _name, ImagePath = fi.FullName, ImageFile = img });
                        listBox.Items.Add(imageList.Last());
                    }
                }
            }

        }

        /// <summary>
        /// A method that checks if the file is an image
        /// </summary>
        /// <param name="fi"> A FileInfo that has the filename and path</param>
        /// <returns> Returns TRUE if the file is an image that the program can recognize, else return FALSE</returns>
        public bool isItImage(FileInfo fi)
        {
            if (ImageExtensions.Contains(Path.GetExtension(fi.FullName).ToUpperInvariant()))//convert file extension to upper case before comparison
            {
                return true;
            }
            return false;
        }
    }
}

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Effects;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using System.Windows.Threading;
using System.IO;
using ViewModel;
using System.Diagnostics;

namespace ImageViewer
{
    /// <summary>
    /// Interaction logic for FavouriteImagesWindow.xaml
    /// </summary>
    public partial class FavouriteImagesWindow : Window
    {
        private ObservableCollection<Folders> folderCollection;
        //Temp folder path collection originated from flink
        public ObservableCollection<Folders> FolderCollection
        {
            get { return folderCollection; }
            set { folderCollection = value; }
        }
        //List to Folder file hanlder 
        private FavouriteImageWriter ffWriter;
        //To put all existing folder and imageset
        private List<List<Object>> allFolders;
        //To decrypt each flinks from the file
        private TagEncrypter tEncrypter;
        //To check current main folder, so that we can display the value correctly
        private string currentMainFolder;

        // Boolean to check if the files is in main folder or not.
        private Boolean mainScreen = true;
        //To determine what the user want to do with the files.
        private int deleteCompletely = 0;
        public FavouriteImagesWindow(ListForm lForm)
        {
            this.InitializeComponent();

            this.lForm = lForm;

            defaultMenu = new ContextMenu();

            MenuBarPanel.Height = 20;
            ListBoxPanel.Margin = new Thickness(0, 20, 0, 0);

            // Hide all the confirmationGrid when first going into this window
            ConfirmationGrid.Visibility = Visibility.Hidden;
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
            NotificationLabelSeparate.Visibility = Visibility.Hidden;
            NotificationBorder.Visibility = Visibility.Hidden;

            ffWriter = new FavouriteImageWriter();
            tEncrypter = new TagEncrypter();
            folderCollection = new ObservableCollection<Folders>();

            currentMainFolder = "";

            loadFolders();
        }

        /// <summary>
        /// Simple method to load all existing folders in the favourite images preset file.
        /// </summary>
        private void loadFolders()
        {
            listBox.ItemTemplate = (DataTemplate)FindResource("MyFolderItemTemplate");
            listBox.Items.Clear();
            allFolders = ffWriter.readFolder();

            foreach (List<object> subFolder in allFolders)
            {
                Folders folder = new Folders();

                folder.FolderName = subFolder[0] as String;

                listBox.Items.Add(folder);
            }
            mainScreen = true;
        }

        /// <summary>
        /// To decrypt the flinks that saved in the file and load all the decrypted flinks into a simple imageset.
        /// </summary>
        /// <param name="subFolder">Collection of flinks that originated from file, that corresponds to a specific folder.</param>
        private void loadImagesInFolder(List<object> subFolder)
        {
            listBox.Items.Clear();

            foreach (object image in subFolder)
            {
                string decryptedImage = tEncrypter.Decrypt(image as string);
                // add all folderset into the listbox, so that it can be shown
                ViewModel.ImageSet newImage = new ViewModel.ImageSet();
                newImage.ImagePath = decryptedImage;
                newImage.ImageName = System.IO.Path.GetFileName(decryptedImage);
                listBox.Items.Add(newImage);
            }
        }

        /// <summary>
        /// To load all image path, and ultimately putting all images into the window.
        /// How this works is, we serialized all images as an image set, which contain image itself + image path.
        /// Then we only need the image path, and load the image path into an image.
        /// </summary>
        /// <param name="subFolder">Collection of images that would be loaded as a image set</param>
        private void loadSpecificFolder(List<Object> subFolder)
        {
            listBox.Items.Clear();

            //remove the title that contained in the array
            subFolder.RemoveAt(0);

            foreach (object image in subFolder)
            {
                if (image != null)
                {
                    ViewModel.ImageSet imageAdd = image as ImageSet;
                    System.Windows.Controls.Image value = new System.Windows.Controls.Image();
                    value.Tag = imageAdd.ImagePath;
                    imageAdd.ImageFile = value;
                    value.Source = new BitmapImage(new Uri(imageAdd.ImagePath, UriKind.Absolute));
                    listBox.Items.Add(imageAdd);
                }
            }
        }

        private ListForm lForm { get; set; }

        /// <summary>
        /// On Mouse enter menu bar, expand the menu bar and put the item that's located at the list box below.
        /// </summary>
        /// <param name="sender">The mouse</param>
        /// <param name="e">The event that's happening when mouse enter the menu bar</param>
        private void MenuBarPanel_MouseEnter(object sender, MouseEventArgs e)
        {
            MenuBarPanel.Height = 60; ;
            ListBoxPanel.Margin = new Thickness(0, 60, 0, 0);
            menuBarController(true);
        }

        /// <summary>
        /// On Mouse leave menu bar, put back menu bar to original size, and move the list box on above to its most above position.
        /// </summary>
        /// <param name="sender">The mouse</param>
        /// <param name="e">Event that shows when mouse leave the menu bar</param>
        private void MenuBarPanel_MouseLeave(object sender, MouseEventArgs e)
        {
            MenuBarPanel.Height = 20;
            ListBoxPanel.Margin = new Thickness(0, 20, 0, 0);
            menuBarController(false);
        }

        /// <summary>
        /// To load a specific image and put it into will be used for the buttons on the menu bar
        /// </summary>
        /// <param name="url">The url of the image that need to be loaded into the image brush</param>
        /// <returns>An image brush that filled with the loaded bitmap frame</returns>
        private object getImageBackground(string url)
        {
            Uri warningUri = new Uri(url, UriKind.Relative);
            var myImage = Application.GetResourceStream(warningUri);
            BitmapFrame warningImage = BitmapFrame.Create(myImage.Stream);

            ImageBrush image = new ImageBrush();
            image.ImageSource = warningImage;

            return image;
        }

        private ContextMenu defaultMenu;

        /// <summary>
        /// To show the confirmation grid when a new folder is created
        /// </summary>
        /// <param name="sender">The button that enabled this event</param>
        /// <param name="e">Event that's not really need</param>
        private void CMCreateFolder_Click(object sender, RoutedEventArgs e)
        {
            showConfirmationGrid(true);
        }

        /// <summary>
        /// Show the confirmation grid by decreasing the opacity af all the items that's located in the content control
        /// This also set the hit test of the confirmation grid to true, whilst set all others to false.
        /// </summary>
        /// <param name="show">Boolean to check wether we need to show the confirmation grid or not</param>
        private void showConfirmationGrid(bool show)
        {
            if (show)
            {
                BlurEffect burl = new BlurEffect();
                MenuBarContentControl.Effect = burl;
                ListBoxContentControl.Effect = burl;
                MenuBarContentControl.Focusable = false;
                MenuBarContentControl.IsHitTestVisible = false;
                ListBoxContentControl.Focusable = false;
                ListBoxContentControl.IsHitTestVisible = false;
                ConfirmationGrid.Visibility = Visibility.Visible;
                createFolderTextBox.Focus();
            }
            else
            {
                ConfirmationGrid.Visibility = Visibility.Hidden;
                MenuBarContentControl.Effect = null;
                ListBoxContentControl.Effect = null;
                MenuBarContentControl.Focusable = true;
                MenuBarContentControl.IsHitTestVisible = true;
                ListBoxContentControl.Focusable = true;
                ListBoxContentControl.IsHitTestVisible = true;
            }
        }

        /// <summary>
        /// CLose the current Confirmation grid
        /// </summary>
        /// <param name="sender">The confirmationGrid where the button is located</param>
        /// <param name="e">The event that's caused by opening the confirmation grid (blur etc).</param>
        private void NoBtn_Click(object sender, RoutedEventArgs e)
        {
            NotificationLabel.Content = "";
            showConfirmationGrid(false);
        }

        /// <summary>
        /// Create all dummy which will be used for the folder list. Will not be used in production. For Prototyping purpose only.
        /// </summary>
        private void createDummy()
        {
            for (int i = 0; i < 120; i++)
            {
                var dummy = new Folders();
                dummy.FolderName = i + "";
                listBox.Items.Add(dummy);
            }
        }

        /// <summary>
        /// To confirm the creation of a new folder and closing the confirmation grid. Will also need to check if folder name already exist or not.
        /// </summary>
        /// <param name="sender">The confirmationGrid where the button is located</param>
        /// <param name="e">The event that's caused by pressing this button.</param>
        private void YesBtn_Click(object sender, RoutedEventArgs e)
        {
            NotificationLabel.Content = "";
            String folderName = createFolderTextBox.Text;
            bool researchFolder = true;

            foreach (Folders folder in listBox.Items)
            {
                if (string.Equals(folder.FolderName, folderName, StringComparison.CurrentCultureIgnoreCase))
                {
                    NotificationLabel.Content = "Same Folder Name Found!";
                    researchFolder = false;
                    break;
                }
                else
                    researchFolder = true;
            }

            if (researchFolder)
            {
                if (!String.IsNullOrWhiteSpace(folderName))
                {
                    var newFolder = new Folders();
                    newFolder.FolderName = folderName;

                    listBox.Items.Add(newFolder);
                    listBox.ScrollIntoView(listBox.Items[listBox.Items.Count - 1]);
                    showConfirmationGrid(false);
                    ffWriter.createFolder(folderName);
                }
                else
                {
                    NotificationLabel.Content = "Folder Name cannot be empty!";
                }
            }
        }

        /// <summary>
        /// To confirm the deletion process by showing the confirmationGrid for deletion, and reducing the overall items shown with blur.
        /// </summary>
        private void confirmDeletion()
        {
            BlurEffect burl = new BlurEffect();
            MenuBarContentControl.Effect = burl;
            ListBoxContentControl.Effect = burl;
            MenuBarContentControl.Focusable = false;
            MenuBarContentControl.IsHitTestVisible = false;
            ListBoxContentControl.Focusable = false;
            ListBoxContentControl.IsHitTestVisible = false;
            ConfirmationGridForDeletion.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// To show the notification grid, which is reusing the confirmationGrid properties for deletion with different layout when called.
        /// </summary>
        private void notificationSeparate()
        {
            BlurEffect burl = new BlurEffect();
            MenuBarContentControl.Effect = burl;
            ListBoxContentControl.Effect = burl;
            MenuBarContentControl.Focusable = false;
            MenuBarContentControl.IsHitTestVisible = false;
            ListBoxContentControl.Focusable = false;
            ListBoxContentControl.IsHitTestVisible = false;
            NotificationLabelSeparate.Visibility = Visibility.Visible;
            NotificationBorder.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// Function to handle which kind of deletion that will be enacted on the current selected folders
        /// </summary>
        /// <param name="deleteCompletely">0 means cancel deletion (click away), 1 for deleting contents + folder, 2 for deleting only folder but not contents</param>
        private void deleteAtStatus(int deleteCompletely)
        {
            //first check if is not delete default folder, and is in main screen
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
            {
                if ((listBox.SelectedItem as Folders).FolderName.Equals("Default"))
                {
                    notificationSeparate();
                    NotificationLabelSeparate.Content = "Default Folder cannot be removed!";
                }
                else
                {
                    if (mainScreen)
                    {
                        allFolders = ffWriter.readFolder();
                        Folders selectedFolder = listBox.SelectedItem as Folders;

                        switch (deleteCompletely)
                        {
                            case 1:
                                ffWriter.removeFolderFromList(allFolders, selectedFolder, true);
                                break;
                            case 2:
                                ffWriter.removeFolderFromList(allFolders, selectedFolder, false);
                                break;
                            case 0:
                                break;
                        }

                        loadFolders();
                    }
                    //hide confirmation grid for deletion and rmeove the blur effect
                    ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
                    MenuBarContentControl.Effect = null;
                    ListBoxContentControl.Effect = null;
                    MenuBarContentControl.Focusable = true;
                    MenuBarContentControl.IsHitTestVisible = true;
                    ListBoxContentControl.Focusable = true;
                    ListBoxContentControl.IsHitTestVisible = true;
                }
                allFolders = ffWriter.readFolder();
            }
        }

        /// <summary>
        /// to confirm the deletion on contextmenu click event
        /// </summary>
        /// <param name="sender">ContextMenu that's located in the listbox</param>
        /// <param name="e">Event that was active when pressing the button</param>
        private void CMDeleteFolder_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
                confirmDeletion();
        }

        /// <summary>
        /// Hide Warning grid on mouse up
        /// </summary>
        /// <param name="sender">The warning grid</param>
        /// <param name="e">The mouse that's located at the warning grid</param>
        private void WarningGrid_MouseUp(object sender, MouseButtonEventArgs e)
        {
            WarningGrid.Visibility = Visibility.Hidden;
            WarningGridBorder.Visibility = Visibility.Hidden;
        }

        /// <summary>
        /// A class to control what's needed on the menu bar to show.
        /// </summary>
        /// <param name="isActivated"></param>
        private void menuBarController(Boolean isActivated)
        {
            ImageBrush backImg = LeftBtn.Background as ImageBrush;
            ImageBrush forwardImg = RightBtn.Background as ImageBrush;
            ImageBrush createFolderImg = CreateFolder.Background as ImageBrush;
            ImageBrush removeFolderImg = RemoveFolder.Background as ImageBrush;
            ImageBrush moveFolderImg = MoveFolder.Background as ImageBrush;

            bool backBool = LeftBtn.IsHitTestVisible;
            bool forwardBool = RightBtn.IsHitTestVisible;
            bool createFolderBool = CreateFolder.IsHitTestVisible;
            bool removeFolderBool = RemoveFolder.IsHitTestVisible;
            bool moveFolderBool = MoveFolder.IsHitTestVisible;

            if (isActivated && mainScreen)
            {
                LeftBtn.Background = getImageBackground("Images/leftArrow.png") as ImageBrush;
                RightBtn.Background = getImageBackground("Images/rightArrow.png") as ImageBrush;
                CreateFolder.Background = getImageBackground("Images/addFolder.png") as ImageBrush;

                if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && !(listBox.SelectedItem as Folders).FolderName.Equals("Default"))
                {
                    RemoveFolder.Background = getImageBackground("Images/removeFolder.png") as ImageBrush;
                    RemoveFolder.IsHitTestVisible = true;
                }
                else if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && (listBox.SelectedItem as Folders).FolderName.Equals("Default"))
                {
                    RemoveFolder.Background = getImageBackground("Images/bwremoveFolder.png") as ImageBrush;
                    RemoveFolder.IsHitTestVisible = false;
                }
                else
                {
                    RemoveFolder.Background = getImageBackground("Images/bwremoveFolder.png") as ImageBrush;
                    RemoveFolder.IsHitTestVisible = false;
                }

                if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && !(listBox.SelectedItem as Folders).FolderName.Equals("Default"))
                {
                    MoveFolder.Background = getImageBackground("Images/moveFolder.png") as ImageBrush;
                    MoveFolder.IsHitTestVisible = true;
                }
                else if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && (listBox.SelectedItem as Folders).FolderName.Equals("Default"))
                {
                    MoveFolder.Background = getImageBackground("Images/bwmoveFolder.png") as ImageBrush;
                    MoveFolder.IsHitTestVisible = false;
                }
                else
                {
                    MoveFolder.Background = getImageBackground("Images/bwmoveFolder.png") as ImageBrush;
                    MoveFolder.IsHitTestVisible = false;
                }

                LeftBtn.IsHitTestVisible = true;
                RightBtn.IsHitTestVisible = true;
                CreateFolder.IsHitTestVisible = true;
            }
            else if (!isActivated && mainScreen)
            {
                LeftBtn.Background = getImageBackground("Images/bwleftArrow.png") as ImageBrush;
                RightBtn.Background = getImageBackground("Images/bwrightArrow.png") as ImageBrush;
                CreateFolder.Background = getImageBackground("Images/bwaddFolder.png") as ImageBrush;
                RemoveFolder.Background = getImageBackground("Images/bwremoveFolder.png") as ImageBrush;
                MoveFolder.Background = getImageBackground("Images/bwmoveFolder.png") as ImageBrush;


                LeftBtn.IsHitTestVisible = false;
                RightBtn.IsHitTestVisible = false;
                CreateFolder.IsHitTestVisible = false;
                RemoveFolder.IsHitTestVisible = false;
                MoveFolder.IsHitTestVisible = false;
            }
            else if (!isActivated)
            {
                LeftBtn.Background = backImg;
                RightBtn.Background = forwardImg;
                CreateFolder.Background = createFolderImg;
                RemoveFolder.Background = removeFolderImg;
                MoveFolder.Background = moveFolderImg;

                LeftBtn.IsHitTestVisible = backBool;
                RightBtn.IsHitTestVisible = forwardBool;
                CreateFolder.IsHitTestVisible = createFolderBool;
                RemoveFolder.IsHitTestVisible = removeFolderBool;
                MoveFolder.IsHitTestVisible = moveFolderBool;
            }
            else if (isActivated && !mainScreen)
            {
                LeftBtn.Background = getImageBackground("Images/leftArrow.png") as ImageBrush;
                RightBtn.Background = getImageBackground("Images/bwrightArrow.png") as ImageBrush;
                CreateFolder.Background = getImageBackground("Images/bwaddFolder.png") as ImageBrush;

                if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(ImageSet)))
                {
                    RemoveFolder.Background = getImageBackground("Images/removeImage.png") as ImageBrush;
                    RemoveFolder.IsHitTestVisible = true;
                }
                else
                {
                    RemoveFolder.Background = getImageBackground("Images/bwremoveImage.png") as ImageBrush;
                    RemoveFolder.IsHitTestVisible = false;
                }

                MoveFolder.Background = getImageBackground("Images/bwmoveFolder.png") as ImageBrush;

                LeftBtn.IsHitTestVisible = true;
                RightBtn.IsHitTestVisible = false;
                CreateFolder.IsHitTestVisible = false;
                MoveFolder.IsHitTestVisible = false;
            }
        }

        /// <summary>
        /// If the user double clicked, we assumed that he clicked on a folder that has images.
        /// From there, we re-ordering thelist and show all the images inside the selected folder.
        /// </summary>
        /// <param name="sender">The listbox that being clciked</param>
        /// <param name="e">Event called that what will be called when the user double clicked inside the listbox</param>
        private void listBox_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (listBox.SelectedItem != null && mainScreen)
            {
                string folder = (listBox.SelectedItem as Folders).FolderName;

                currentMainFolder = folder;

                List<ImageSet> selectedList = ffWriter.getFolderFromList(allFolders, currentMainFolder);
                listBox.ItemTemplate = (DataTemplate)FindResource("MyImagesItemTemplate");
                listBox.Items.Clear();

                foreach (ImageSet image in selectedList)
                {
                    System.Windows.Controls.Image value = new System.Windows.Controls.Image();
                    value.Source = new BitmapImage(new Uri(image.ImagePath, UriKind.Absolute));
                    value.Tag = image.ImagePath;
                    image.ImageFile = value;
                    listBox.Items.Add(image);
                }

                mainScreen = false;
            }
            else if (listBox.SelectedItem != null && !mainScreen && listBox.SelectedItem.GetType().Equals(typeof(ImageSet)))
            {
                ImageSet selectedItem = listBox.SelectedItem as ImageSet;

                new ImageScreen(listBox, selectedItem.ImageFile).Show();
            }
        }

        /// <summary>
        /// A method to handle the backbutton on the menu bar
        /// </summary>
        /// <param name="sender">The button that's being used for this action</param>
        /// <param name="e">The event that's cauesd by pressing the button</param>
        private void LeftBtn_Click(object sender, RoutedEventArgs e)
        {
            if (mainScreen == false)
            {
                loadFolders();
            }
            else if (mainScreen)
            {
                MenuPage mPage = new MenuPage();
                mPage.Show();
                this.Close();
            }
            menuBarController(true);
        }

        /// <summary>
        /// If we are clicked inside the screen and the current folder is not null or empty, we can use the right button to go into the specified folder.
        /// Otherwise, nothing will happen.
        /// </summary>
        /// <param name="sender">The button that we are currently in</param>
        /// <param name="e">The event that are called when right button are being pressed</param>
        private void RightBtn_Click(object sender, RoutedEventArgs e)
        {
            if (mainScreen && !string.IsNullOrEmpty(currentMainFolder))
            {
                List<ImageSet> selectedList = ffWriter.getFolderFromList(allFolders, currentMainFolder);
                listBox.ItemTemplate = (DataTemplate)FindResource("MyImagesItemTemplate");
                listBox.Items.Clear();

                foreach (ImageSet image in selectedList)
                {
                    System.Windows.Controls.Image value = new System.Windows.Controls.Image();
                    value.Source = new BitmapImage(new Uri(image.ImagePath, UriKind.Absolute));
                    value.Tag = image.ImagePath;
                    image.ImageFile = value;
                    listBox.Items.Add(image);
                }

                mainScreen = false;
                //load all the images
            }
            menuBarController(true);
        }

        /// <summary>
        /// Ask the user to write the name of the folder that they want to use, by showing the confirmation grid.
        /// </summary>
        /// <param name="sender">The button that's clicked</param>
        /// <param name="e">Event that's not really need</param>
        private void CreateFolder_Click(object sender, RoutedEventArgs e)
        {
            CMCreateFolder_Click(sender, e);
        }

        /// <summary>
        /// To delete the selected folder from the collection, by calling the confirm deletion method whhich will show the confirmation grid.
        /// </summary>
        /// <param name="sender">The button that's clicked.</param>
        /// <param name="e">Event that's not really need</param>
        private void RemoveFolder_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
            {
                CMDeleteFolder_Click(sender, e);
            }
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(ImageSet)) && !mainScreen)
            {
                deleteImage_Click(sender, e);
            }
        }

        /// <summary>
        /// Move the choosen folder into a new main folder.
        /// If the folder is already a main folder, then we are able to add new flinks to the folder through tag window.
        /// </summary>
        /// <param name="sender">The button that's being clicked</param>
        /// <param name="e">Event that called when the button is clicked</param>
        private void MoveFolder_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
            {
                Folders selectedFolder = listBox.SelectedItem as Folders;

                TagWindow tWin = new TagWindow(selectedFolder.FolderName, null, 6);
                tWin.tagOrFavourite(false);
                tWin.ShowDialog();
                loadFolders();
            }
        }

        /// <summary>
        /// On key up that the listbox has, listen to wether the user has typed in anything or not.
        /// If user pressed the delete or backspace key, then the program will either delete or move back to main folder.
        /// </summary>
        /// <param name="sender">The listbox that has focused during the keyup event</param>
        /// <param name="e">The event that are called when key up are being pressed</param>
        private void listBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (listBox.SelectedItem != null && !listBox.SelectedItem.GetType().Equals(typeof(ScrollViewer)))
            {
                if (e.Key.Equals(Key.Back) && mainScreen == false)
                {
                    loadFolders();
                }
                else if (e.Key.Equals(Key.Back) && mainScreen)
                {
                    MenuPage mPage = new MenuPage();
                    mPage.Show();
                    this.Close();
                }
            }
            if (e.Key.Equals(Key.Delete) && listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
            {
                confirmDeletion();
            }
            if (e.Key.Equals(Key.Delete) && listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(ImageSet)) && mainScreen == false)
            {
                ImageSet selectedItem = (ImageSet)listBox.SelectedItem;
                allFolders = ffWriter.readFolder();

                ffWriter.removeImageFromList(allFolders, selectedItem, currentMainFolder);

                ffWriter.writeListToFile(allFolders);

                loadSpecificFolder(ffWriter.findFolderFromList(allFolders, currentMainFolder));
            }
        }

        /// <summary>
        /// On Listbox mouse up event, to handle the null value of mouse up obtained on scrollviewer.
        /// </summary>
        /// <param name="sender">The listbox itself</param>
        /// <param name="e">The event that will be called next to mouse action.</param>
        private void listBox_MouseUp(object sender, MouseButtonEventArgs e)
        {
            object o = e.OriginalSource;
            if (o.GetType() == typeof(ScrollViewer))
            {
                listBox.SelectedItem = null;
            }
        }

        private void ScrollViewer_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Back) && mainScreen == false)
            {
                loadFolders();
            }
        }

        /// <summary>
        /// To simpy cancel the click, we simply never call any of the deleteAtStatus function.
        /// </summary>
        /// <param name="sender">The button that's clicked</param>
        /// <param name="e">The event that caused by the button.</param>
        private void CancelDeleteBtn_Click(object sender, RoutedEventArgs e)
        {
            deleteCompletely = 0;
            deleteAtStatus(deleteCompletely);
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
        }

        /// <summary>
        /// To delete all the containt in the folder
        /// </summary>
        /// <param name="sender">The button that being pushed</param>
        /// <param name="e">The event that caused by pressing the button</param>
        private void YesDeleteBtn_Click(object sender, RoutedEventArgs e)
        {
            deleteCompletely = 1;
            deleteAtStatus(deleteCompletely);
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
        }

        /// <summary>
        /// To delete only the folder, but not delete all the contents inside it.
        /// </summary>
        /// <param name="sender">The button that being pushed</param>
        /// <param name="e">The event that caused by pressing the button</param>
        private void NoDeleteBtn_Click(object sender, RoutedEventArgs e)
        {
            deleteCompletely = 2;
            deleteAtStatus(deleteCompletely);
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
        }

        /// <summary>
        /// On key up, check if the key pressed is pressed on the return key.
        /// If yes, then the Yes button will be invoked to put the name into the file, and close the folder menu.
        /// </summary>
        /// <param name="sender">The confirmationgrid</param>
        /// <param name="e">The key that's being pressed.</param>
        private void createFolderTextBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Return))
            {
                YesBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }

        /// <summary>
        /// Given an event when user clicked away from the notification, to end the notification process.
        /// </summary>
        /// <param name="sender">The notification itself</param>
        /// <param name="e">The mouse that's clicked inside</param>
        private void NotificationLabelSeparate_MouseUp(object sender, MouseButtonEventArgs e)
        {
            NotificationLabelSeparate.Visibility = Visibility.Hidden;
            NotificationBorder.Visibility = Visibility.Hidden;
            MenuBarContentControl.Effect = null;
            ListBoxContentControl.Effect = null;
            MenuBarContentControl.Focusable = true;
            MenuBarContentControl.IsHitTestVisible = true;
            ListBoxContentControl.Focusable = true;
            ListBoxContentControl.IsHitTestVisible = true;
        }

        /// <summary>
        /// Right click mouse up, to check which part of the list box where the current mouse will be.
        /// Also to recognize whether the mouse is on a folder, image or the background, so that we can provide a better
        /// user experince to the modern age
        /// </summary>
        /// <param name="sender">The list box that are being clicked</param>
        /// <param name="e">Event that approprietly called when the mouse is being clicked</param>
        private void listBox_MouseRightButtonUp(object sender, MouseButtonEventArgs e)
        {
            if (mainScreen)
            {
                if (e.OriginalSource.GetType().Equals(typeof(ScrollViewer)))
                {
                    onBackgroundClick();
                }
                else if (e.OriginalSource.GetType().Equals(typeof(Image)))
                {
                    onFolderClick();
                }
                else if (e.OriginalSource.GetType().Equals(typeof(TextBlock)))
                {
                    onFolderClick();
                }
                else
                {
                    onBackgroundClick();
                }
            }
            else
            {
                listBox.ContextMenu = null;
                if (e.OriginalSource.GetType().Equals(typeof(Image)))
                {
                    onImageClick();
                }
                else if (e.OriginalSource.GetType().Equals(typeof(TextBlock)))
                {
                    onImageClick();
                }
            }
        }

        /// <summary>
        /// On Folder Click, create an original context menu for this project, which only has one attribute that are to hide the selected folder
        /// What is interessting is, it use the one of the method used in the menubar that are particullary handle the deletion of the selected folder
        /// </summary>
        private void onFolderClick()
        {
            defaultMenu.Items.Clear();
            MenuItem cmDeleteFolder = new MenuItem();
            cmDeleteFolder.Header = "Delete this Folder";
            cmDeleteFolder.Click += CMDeleteFolder_Click;
            defaultMenu.Items.Add(cmDeleteFolder);

            listBox.ContextMenu = defaultMenu;
        }

        /// <summary>
        /// On Image Click, which should be inide the folder itself, create a context menu customized for this current project.
        /// The context menu provide to options:
        /// 1.To delete the image from the folder, but not the source image
        /// 2.To open the folder location of the image, by invoking a process in the background
        /// </summary>
        private void onImageClick()
        {
            defaultMenu.Items.Clear();

            MenuItem cmDeleteFolder = new MenuItem();
            cmDeleteFolder.Header = "Delete this Image";
            cmDeleteFolder.Click += deleteImage_Click;

            MenuItem cmOpenOriginalFolder = new MenuItem();
            cmOpenOriginalFolder.Header = "Open Folder in explorer";
            cmOpenOriginalFolder.Click += openOriginalFolder_Click;

            MenuItem cmOpenOriginalFolderInProgram = new MenuItem();
            cmOpenOriginalFolderInProgram.Header = "Open Folder with this program";
            cmOpenOriginalFolderInProgram.Click += openOriginalFolderProgram_Click;

            defaultMenu.Items.Add(cmDeleteFolder);
            defaultMenu.Items.Add(new Separator());
            defaultMenu.Items.Add(cmOpenOriginalFolder);
            defaultMenu.Items.Add(cmOpenOriginalFolderInProgram);

            listBox.ContextMenu = defaultMenu;
        }

        /// <summary>
        /// When the context menu that are formed in the onImageClick are invoked, the program will open a new windodw,
        /// which is the explorer itself.
        /// The program will use the process start info to invoke the process in the background, with an option
        /// to write into webaddress bar
        /// </summary>
        /// <param name="sender">The menu that have been clicked</param>
        /// <param name="e">The action that have been clicked in the menu</param>
        private void openOriginalFolder_Click(object sender, RoutedEventArgs e)
        {
            ImageSet selectedImage = listBox.SelectedItem as ImageSet;

            string file = selectedImage.ImagePath;
            string sanitizedPath = System.IO.Path.GetDirectoryName(file);

            ProcessStartInfo startInfo = new ProcessStartInfo();
            startInfo.FileName = "explorer.exe";
            startInfo.Arguments = "\"" + (sanitizedPath ?? "").Replace("\"", "") + "\"";
            Process.Start(startInfo);
        }

        /// <summary>
        /// When the context menu that are formed in the onImageClick are invoked, the program will invoke a new list window,
        /// and open the original folder there.
        /// The list window's address array are exactly same as the Flinks that we have in the folder.
        /// </summary>
        /// <param name="sender">The menu that have been clicked</param>
        /// <param name="e">The action that have been clicked in the menu</param>
        private void openOriginalFolderProgram_Click(object sender, RoutedEventArgs e)
        {
            ImageSet selectedImage = listBox.SelectedItem as ImageSet;

            string file = selectedImage.ImagePath;
            string sanitizedPath = System.IO.Path.GetDirectoryName(file);

            ListForm newListForm = new ListForm();
            newListForm.Show();
            newListForm.URLTextBox.Text = sanitizedPath;
            newListForm.URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
        }

        /// <summary>
        /// When the context menu that are formed in the onImageClick are invoked, the program will delete the image from the folder,
        /// Targeting to delete the corresponding Flink from the selected folder, and items inside the listbox as well.
        /// </summary>
        /// <param name="sender">The menu that have been clicked</param>
        /// <param name="e">The action that have been clicked in the menu</param>
        private void deleteImage_Click(object sender, RoutedEventArgs e)
        {
            ImageSet selectedItem = listBox.SelectedItem as ImageSet;
            allFolders = ffWriter.readFolder();

            ffWriter.removeImageFromList(allFolders, selectedItem, currentMainFolder);

            ffWriter.writeListToFile(allFolders);

            loadSpecificFolder(ffWriter.findFolderFromList(allFolders, currentMainFolder));
        }

        /// <summary>
        /// On background click, create a new context menu to the listbox.
        /// This context menu provide one input which are to created a new folder inside the main folder. 
        /// </summary>
        private void onBackgroundClick()
        {
            defaultMenu.Items.Clear();
            MenuItem cmCreateFolder = new MenuItem();
            cmCreateFolder.Header = "Create new Folder";
            cmCreateFolder.Click += CMCreateFolder_Click;
            defaultMenu.Items.Add(cmCreateFolder);

            listBox.ContextMenu = defaultMenu;
        }

        /// <summary>
        /// Method to smoothen the mouse scrollViewer on wpf and get rid of the "Bump" effect that we normally experienced on wpf listbox.
        /// Not only post an aesthetically appealing graphics, this also provide better user experience.
        /// </summary>
        /// <param name="sender">The ScrollViewer itself</param>
        /// <param name="e">The mouse wheel that are scrolled</param>
        private void ScrollViewer_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            ScrollViewer scv = (ScrollViewer)sender;
            double targetOffset = scv.VerticalOffset - e.Delta;
            scv.ScrollToVerticalOffset(targetOffset);
            e.Handled = true;
        }
    }
}

/*
 * Shows the user's favourite folders as a two-level list in a window with a hover-expanded menu
 * bar, and lets the user create, delete, move and open them. The top level lists the named groups
 * read from a FavouriteFolderWriter; opening one replaces the list with its saved subfolders,
 * whose tab-separated fields are decrypted with a TagEncrypter. The mainScreen flag records which
 * level is showing, and most handlers branch on it, so it must be updated whenever the list
 * contents are swapped. Modal-style overlays for create, delete and notices blur and disable the
 * menu bar and list until they are dismissed. Changes are written through the writer and the list
 * is then rebuilt from its stored data.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Media.Effects;
using System.Windows.Resources;

namespace ImageViewer
{
    /// <summary>
    /// Interaction logic for FavouriteFoldersWindow.xaml
    /// </summary>
    public partial class FavouriteFoldersWindow : Window
    {
        /// <summary>
        /// Backing field for the public FolderCollection property; the list box in this class is
        /// filled directly through listBox.Items, not from this collection.
        /// </summary>
        private ObservableCollection<Folders> folderCollection;
        public ObservableCollection<Folders> FolderCollection
        {
            get { return folderCollection; }
            set { folderCollection = value; }
        }
        private FavouriteFolderWriter ffWriter;
        /// <summary>
        /// True while the top-level group list is displayed and false while one group's subfolders
        /// are displayed; set by loadFolders, the double-click handler and RightBtn_Click.
        /// </summary>
        private bool mainScreen = true;
        /// <summary>
        /// Cached result of ffWriter.readFolder(): one list per group, where element 0 is the group
        /// name shown on the main screen and later elements are tab-separated encrypted subfolder
        /// records.
        /// </summary>
        private List<List<String>> allFolders;
        private TagEncrypter tEncrypter;
        /// <summary>
        /// Name of the group last opened by double-click. It is not cleared when returning to the
        /// main screen, so RightBtn_Click can reopen it and menuBarController enables the right
        /// arrow only once it is non-empty.
        /// </summary>
        private String currentMainFolder;
        private ListForm lForm;
        /// <summary>
        /// Deletion mode chosen on the confirmation grid: 0 cancels, 1 and 2 both remove the folder
        /// but pass true or false respectively to removeFolderFromList.
        /// </summary>
        private int deleteCompletely = 0;
        /// <summary>
        /// One context menu reused for every right-click; onFolderClick and onBackgroundClick clear
        /// and refill it rather than creating new menus.
        /// </summary>
        private ContextMenu defaultMenu; //For Context Menu;
        public FavouriteFoldersWindow(ListForm lForm)
        {
            InitializeComponent();
            this.lForm = lForm;
            defaultMenu = new ContextMenu();
            // The menu bar starts collapsed at 15 pixels and the list is pushed down by the same
            // amount so the two never overlap; after the first hover the collapsed height becomes
            // 20.
            MenuBarPanel.Height = 15;
            ListBoxPanel.Margin = new Thickness(0, 15, 0, 0);
            // All overlays start hidden; each is shown later by its own handler together with the
            // blur.
            ConfirmationGrid.Visibility = Visibility.Hidden;
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
            NotificationLabelSeparate.Visibility = Visibility.Hidden;
            NotificationBorder.Visibility = Visibility.Hidden;
            ffWriter = new FavouriteFolderWriter();
            tEncrypter = new TagEncrypter();
            folderCollection = new ObservableCollection<Folders>();
            currentMainFolder = "";
            // Runs last so the writer and encrypter fields are already set when the top-level list
            // is built.
            loadFolders();
        }
        /// <summary>
        /// Rebuilds the list from stored data, showing only each group's name (element 0), and
        /// marks the window as being on the main screen.
        /// </summary>
        private void loadFolders()
        {
            listBox.Items.Clear();
            allFolders = ffWriter.readFolder();
            foreach (List<String> folder in allFolders)
            {
                Folders f = new Folders();
                f.FolderName = folder[0];
                listBox.Items.Add(f);
            }
            mainScreen = true;
        }
        /// <summary>
        /// Fills the list from one group's entries; any entry that splits into fewer than three
        /// tab-separated fields is skipped, which drops the group name in element 0 when it
        /// contains no tabs. Each of the first three fields is decrypted into name, path and first
        /// image.
        /// </summary>
        private void loadSubFolders(List<String> subFolder)
        {
            listBox.Items.Clear();

            foreach (String li in subFolder)
            {

                Folders f = new Folders();
                String[] subFolders = li.Split('\t');
                if (subFolders.Length > 2)
                {
                    f.FolderName = tEncrypter.Decrypt(subFolders[0]);
                    f.FolderPath = tEncrypter.Decrypt(subFolders[1]);
                    f.FirstImageInFolder = tEncrypter.Decrypt(subFolders[2]);
                    listBox.Items.Add(f);
                }
            }
        }

        /// <summary>
        /// Expanding the bar to 60 pixels and shifting the list margin by the same amount keeps the
        /// list visible below the larger bar, then the button images and hit-testing are refreshed
        /// for the current state.
        /// </summary>
        private void MenuBarPanel_MouseEnter(object sender, MouseEventArgs e)
        {
            MenuBarPanel.Height = 60;
            ListBoxPanel.Margin = new Thickness(0, 60, 0, 0);
            menuBarController(true);
        }

        private void MenuBarPanel_MouseLeave(object sender, MouseEventArgs e)
        {
            MenuBarPanel.Height = 20;
            ListBoxPanel.Margin = new Thickness(0, 20, 0, 0);
            menuBarController(false);
        }
        private void CMCreateFolder_Click(object sender, RoutedEventArgs e)
        {
            showConfirmationGrid(true);
        }
        /// <summary>
        /// With show true, blurs both content controls and turns off their focus and hit-testing so
        /// only the create-folder overlay can be used, then focuses the text box so typing and
        /// Enter work immediately; with false, reverses every one of those settings.
        /// </summary>
        private void showConfirmationGrid(bool show)
        {
            if (show)
            {
                BlurEffect blur = new BlurEffect();
                MenuBarContentControl.Effect = blur;
                ListBoxContentControl.Effect = blur;
                MenuBarContentControl.Focusable = false;
                MenuBarContentControl.IsHitTestVisible = false;
                ListBoxContentControl.Focusable = false;
                ListBoxContentControl.IsHitTestVisible = false;
                ConfirmationGrid.Visibility = Visibility.Visible;
                createFolderTextBox.Focus();
            }
            else {
                ConfirmationGrid.Visibility = Visibility.Hidden;
                MenuBarContentControl.Effect = null;
                ListBoxContentControl.Effect = null;
                MenuBarContentControl.Focusable = true;
                MenuBarContentControl.IsHitTestVisible = true;
                ListBoxContentControl.Focusable = true;
                ListBoxContentControl.IsHitTestVisible = true;
            }
        }
        private void NoBtn_Click(object sender, RoutedEventArgs e)
        {
            NotificationLabel.Content = "";
            showConfirmationGrid(false);
        }
        /// <summary>
        /// Validates the name before creating it. The loop compares against every visible item
        /// ignoring case in the current culture, so with "Holiday" already listed, "holiday" is
        /// rejected and the overlay stays open for editing.
        /// </summary>
        private void YesBtn_Click(object sender, RoutedEventArgs e)
        {
            NotificationLabel.Content = "";
            String folderName = createFolderTextBox.Text;
            Boolean createAllowed = true;
            foreach (Folders f in listBox.Items)
            {
                if (String.Equals(f.FolderName, folderName, StringComparison.CurrentCultureIgnoreCase))
                {
                    NotificationLabel.Content = "Same Folder Name Found!";
                    createAllowed = false;
                    break;
                }
                else
                    createAllowed = true;
            }
            // The empty or whitespace check comes after the duplicate check, so "   " passes the
            // loop and is then rejected with its own message.
            if (createAllowed)
            {
                if (!String.IsNullOrWhiteSpace(folderName))
                {
                    Folders folder = new Folders();
                    folder.FolderName = folderName;
                    // The new item is added to the list and scrolled into view before the writer
                    // stores it, so the list does not need reloading from the file.
                    listBox.Items.Add(folder);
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
        /// Shows the delete confirmation with the same blur and input lock as the create overlay;
        /// it is closed by one of the three delete buttons, each of which goes through
        /// deleteAtStatus.
        /// </summary>
        private void confirmDeletion()
        {
            BlurEffect blur = new BlurEffect();
            MenuBarContentControl.Effect = blur;
            ListBoxContentControl.Effect = blur;
            MenuBarContentControl.Focusable = false;
            MenuBarContentControl.IsHitTestVisible = false;
            ListBoxContentControl.Focusable = false;
            ListBoxContentControl.IsHitTestVisible = false;
            ConfirmationGridForDeletion.Visibility = Visibility.Visible;
        }
        /// <summary>
        /// Blurs and locks the window behind a separate notice; the lock is lifted only in
        /// NotificationLabelSeparate_MouseUp.
        /// </summary>
        private void notificationSeparate()
        {
            BlurEffect blur = new BlurEffect();
            MenuBarContentControl.Effect = blur;
            ListBoxContentControl.Effect = blur;
            MenuBarContentControl.Focusable = false;
            MenuBarContentControl.IsHitTestVisible = false;
            ListBoxContentControl.Focusable = false;
            ListBoxContentControl.IsHitTestVisible = false;
            NotificationLabelSeparate.Visibility = Visibility.Visible;
            NotificationBorder.Visibility = Visibility.Visible;
        }
        /// <summary>
        /// Applies the choice from the delete confirmation. It acts only with a Folders item
        /// selected on the main screen, and the group named "Default" is never removed: a notice is
        /// shown instead and the blur stays until the notice is clicked.
        /// </summary>
        private void deleteAtStatus(int deleteCompletely)
        {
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
                        Folders folder = (listBox.SelectedItem as Folders);
                        // Data is re-read right before removal so the writer works on what is
                        // currently stored, not on a copy cached when the window opened.
                        allFolders = ffWriter.readFolder();
                        switch (deleteCompletely)
                        {
                            case 1:
                                ffWriter.removeFolderFromList(allFolders, folder, true);
                                break;
                            case 2:
                                ffWriter.removeFolderFromList(allFolders, folder, false);
                                break;
                            // Mode 0 removes nothing but still falls through to the reload and the
                            // unblur below, which is how Cancel closes the overlay.
                            case 0:
                                break;
                        }
                        // Reloading replaces every item, so the selection is gone afterwards and
                        // the menu bar will treat nothing as selected.
                        loadFolders();
                    }
                    else
                    {
                        allFolders = ffWriter.readFolder();
                        Folders f = (listBox.SelectedItem as Folders);
                        ffWriter.removeSubFolderFromList(allFolders, f, currentMainFolder);
                        ffWriter.writeListToFile(allFolders);
                        foreach (List<String> l in allFolders)
                        {
                            if (l[0].Equals(currentMainFolder))
                            {
                                loadSubFolders(l);
                            }
                        }
                    }
                    // Undoes the lock applied by confirmDeletion; skipped in the "Default" branch
                    // because that branch has switched to the notice overlay.
                    ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
                    MenuBarContentControl.Effect = null;
                    ListBoxContentControl.Effect = null;
                    MenuBarContentControl.Focusable = true;
                    MenuBarContentControl.IsHitTestVisible = true;
                    ListBoxContentControl.Focusable = true;
                    ListBoxContentControl.IsHitTestVisible = true;
                }
                // Refreshes the cache after the whole operation, including the cancel and
                // "Default" paths.
                allFolders = ffWriter.readFolder();
            }
        }
        /// <summary>
        /// Used by the context menu and by RemoveFolder_Click. On the main screen it only opens the
        /// confirmation; in a group's subfolder view it removes the selected subfolder at once,
        /// writes the whole list back, and reloads that group from the writer.
        /// </summary>
        private void CMDeleteFolder_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
                confirmDeletion();
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && !mainScreen)
            {
                allFolders = ffWriter.readFolder();
                Folders f = (listBox.SelectedItem as Folders);
                ffWriter.removeSubFolderFromList(allFolders, f, currentMainFolder);
                ffWriter.writeListToFile(allFolders);
                loadSubFolders(ffWriter.getSubFolderList(currentMainFolder));
            }
        }
        /// <summary>
        /// Clicking anywhere on the warning grid hides it and its border.
        /// </summary>
        private void WarningGrid_MouseUp(object sender, MouseButtonEventArgs e)
        {
            WarningGrid.Visibility = Visibility.Hidden;
            WarningGridBorder.Visibility = Visibility.Hidden;
        }
        /// <summary>
        /// On the main screen, opens the double-clicked group: element 0 of its entry list is the
        /// group name, so the counter skips index 0 and each later entry is split on tabs and its
        /// first three fields decrypted. In a subfolder view, opens the folder in a new ListForm
        /// instead.
        /// </summary>
        private void listBox_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (listBox.SelectedItem != null && mainScreen)
            {
                String folderName = (listBox.SelectedItem as Folders).FolderName;
                // Remembered so deletions in this view and the right arrow know which group is
                // open.
                currentMainFolder = folderName;
                List<String> subFolders = ffWriter.getSubFolderList(folderName);
                listBox.Items.Clear();
                int count = 0;
                foreach (String li in subFolders)
                {
                    if (count != 0)
                    {
                        String[] subFolder = li.Split('\t');
                        String folderNameToPass = tEncrypter.Decrypt(subFolder[0]);
                        String filePathToPass = tEncrypter.Decrypt(subFolder[1]);
                        String fileName = tEncrypter.Decrypt(subFolder[2]);
                        Folders subF = new Folders();
                        subF.FolderName = folderNameToPass;
                        subF.FolderPath = filePathToPass;
                        subF.FirstImageInFolder = fileName;
                        listBox.Items.Add(subF);
                    }
                    count++;
                }
                // Set only after the list is refilled; until then the handlers still see the main
                // screen.
                mainScreen = false;
            }
            else if (listBox.SelectedItem != null && !mainScreen)
            {
                if (lForm == null)
                {
                    lForm = new ListForm();
                    lForm.Show();
                    // The window is shown first, then its URL box is filled and a click is raised
                    // on its submit button so it loads the folder as if the user had typed the
                    // path; Activate brings it to the front.
                    lForm.URLTextBox.Text = (listBox.SelectedItem as Folders).FolderPath;
                    lForm.URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
                    lForm.Activate();
                }
                else
                {
                    lForm = new ListForm();
                    lForm.Show();
                    lForm.URLTextBox.Text = (listBox.SelectedItem as Folders).FolderPath;
                    lForm.URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
                    lForm.Activate();
                }
            }
        }
        /// <summary>
        /// Backspace goes up one level: from a subfolder view back to the groups, from the groups
        /// to a new MenuPage while this window closes. Both need a selected item;
        /// ScrollViewer_KeyUp covers the subfolder case without one. Delete follows the same split
        /// as CMDeleteFolder_Click: confirmation on the main screen, immediate removal inside a
        /// group.
        /// </summary>
        private void listBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (listBox.SelectedItem != null && !listBox.SelectedItem.GetType().Equals(typeof(ScrollViewer)))
            {
                if (e.Key.Equals(Key.Back) && !mainScreen)
                {
                    loadFolders();
                }
                else if (e.Key.Equals(Key.Back) && mainScreen)
                {
                    MenuPage mp = new MenuPage();
                    mp.Show();
                    this.Close();
                }
            }
            if (e.Key.Equals(Key.Delete) && listBox.SelectedItem != null && (listBox.SelectedItem.GetType().Equals(typeof(Folders))) && mainScreen)
            {
                confirmDeletion();
            }
            if (e.Key.Equals(Key.Delete) && listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && !mainScreen)
            {
                allFolders = ffWriter.readFolder();
                Folders f = (listBox.SelectedItem as Folders);
                ffWriter.removeSubFolderFromList(allFolders, f, currentMainFolder);
                ffWriter.writeListToFile(allFolders);
                loadSubFolders(ffWriter.getSubFolderList(currentMainFolder));
            }
        }
        /// <summary>
        /// A click whose original source is the list's ScrollViewer landed on empty space, so the
        /// selection is cleared; that in turn greys out the remove and move buttons and gives the
        /// background context menu.
        /// </summary>
        private void listBox_MouseUp(object sender, MouseButtonEventArgs e)
        {
            Object source = e.OriginalSource;
            if (source.GetType() == typeof(ScrollViewer))
            {
                listBox.SelectedItem = null;
            }
        }
        /// <summary>
        /// Lets Backspace leave a subfolder view even when no item is selected, which listBox_KeyUp
        /// would ignore.
        /// </summary>
        private void ScrollViewer_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Back) && !mainScreen)
            {
                loadFolders();
            }
        }
        /// <summary>
        /// Cancel still calls deleteAtStatus with mode 0 because that method is what reloads the
        /// list and removes the blur.
        /// </summary>
        private void CancelDeleteBtn_Click(object sender, RoutedEventArgs e)
        {
            deleteCompletely = 0;
            deleteAtStatus(deleteCompletely);
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
        }
        private void YesDeleteBtn_Click(object sender, RoutedEventArgs e)
        {
            deleteCompletely = 1;
            deleteAtStatus(deleteCompletely);
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
        }
        private void NoDeleteBtn_Click(object sender, RoutedEventArgs e)
        {
            deleteCompletely = 2;
            deleteAtStatus(deleteCompletely);
            ConfirmationGridForDeletion.Visibility = Visibility.Hidden;
        }
        /// <summary>
        /// Enter in the name box raises the Yes button's click, so it passes the same duplicate and
        /// empty checks as clicking Yes.
        /// </summary>
        private void createFolderTextBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Return))
            {
                YesBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }

        /// <summary>
        /// Dismisses the separate notice and undoes the blur and input lock set by
        /// notificationSeparate.
        /// </summary>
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
        /// Picks the context menu from what was right-clicked: empty background on the main screen
        /// gets the create menu, and an Image or TextBlock inside an item gets the folder menu.
        /// Anything else, including empty background in a subfolder view, removes the menu.
        /// </summary>
        private void listBox_MouseRightButtonUp(object sender, MouseButtonEventArgs e)
        {
            if (e.OriginalSource.GetType().Equals(typeof(ScrollViewer)) && mainScreen)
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
                listBox.ContextMenu = null;
            }
        }
        //Method to change the context menu when the user clicks on a folder;
        private void onFolderClick()
        {
            defaultMenu.Items.Clear();
            MenuItem mi1 = new MenuItem();
            mi1.Header = "Delete this Folder";
            mi1.Click += new RoutedEventHandler(CMDeleteFolder_Click);
            MenuItem mi2 = new MenuItem();
            mi2.Header = "Open Folder in explorer";
            mi2.Click += new RoutedEventHandler(openOriginalFolder_Click);
            defaultMenu.Items.Add(mi1);
            defaultMenu.Items.Add(new Separator());
            defaultMenu.Items.Add(mi2);
            listBox.ContextMenu = defaultMenu;
        }

        private void openOriginalFolder_Click(object sender, RoutedEventArgs e)
        {
            Folders f = (listBox.SelectedItem as Folders);
            String path = f.FolderPath;
            if (path == null) return; //a top-level favourite folder has no path to open
            ProcessStartInfo startInfo = new ProcessStartInfo();
            startInfo.FileName = "explorer.exe";
            // The path is wrapped in quotes so a folder such as C:\My Pictures reaches
            // explorer.exe as one argument instead of splitting at the space.
            startInfo.Arguments = "\"" + path + "\"";
            Process.Start(startInfo);
        }
        //Method to change the context menu when the user clicks on the background (when first screen);
        private void onBackgroundClick()
        {
            defaultMenu.Items.Clear();
            MenuItem mi = new MenuItem();
            mi.Header = "Create new Folder";
            mi.Click += new RoutedEventHandler(CMCreateFolder_Click);
            defaultMenu.Items.Add(mi);
            listBox.ContextMenu = defaultMenu;
        }

        //MenuBarController for user to look for element with relating to screen.
        private void menuBarController(Boolean isActivated)
        {
            // The current backgrounds and hit-test flags are captured first so the third branch
            // can put them back.
            ImageBrush previousLeftArrowBG = LeftBtn.Background as ImageBrush;
            ImageBrush previousRightArrowBG = RightBtn.Background as ImageBrush;
            ImageBrush previousAddFolderBG = CreateFolder.Background as ImageBrush;
            ImageBrush previousRemoveFolderBG = RemoveFolder.Background as ImageBrush;
            ImageBrush previousMoveFolderBG = MoveFolder.Background as ImageBrush;
            Boolean previousLeftArrowHitability = LeftBtn.IsHitTestVisible;
            Boolean previousRightArrowHitability = RightBtn.IsHitTestVisible;
            Boolean previousAddFolderHitability = CreateFolder.IsHitTestVisible;
            Boolean previousRemoveFolderHitability = RemoveFolder.IsHitTestVisible;
            Boolean previousMoveFolderHitability = MoveFolder.IsHitTestVisible;

            if (isActivated && mainScreen)
            {
                LeftBtn.Background = getImageBackground("Images/leftArrow.png") as ImageBrush;
                // The right arrow is enabled only after a group has been opened at least once,
                // because RightBtn_Click needs currentMainFolder.
                if (currentMainFolder == null || currentMainFolder == "")
                {
                    RightBtn.Background = getImageBackground("Images/bwrightArrow.png") as ImageBrush;
                    RightBtn.IsHitTestVisible = false;
                }
                else
                {
                    RightBtn.Background = getImageBackground("Images/rightArrow.png") as ImageBrush;
                    RightBtn.IsHitTestVisible = true;
                }
                CreateFolder.Background = getImageBackground("Images/addFolder.png") as ImageBrush;

                // Remove and move are offered only for a selected Folders item other than
                // "Default"; both the "Default" case and the no-selection case grey them out.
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
                LeftBtn.Background = previousLeftArrowBG;
                RightBtn.Background = previousRightArrowBG;
                CreateFolder.Background = previousAddFolderBG;
                RemoveFolder.Background = previousRemoveFolderBG;
                MoveFolder.Background = previousMoveFolderBG;
                LeftBtn.IsHitTestVisible = previousLeftArrowHitability;
                RightBtn.IsHitTestVisible = previousRightArrowHitability;
                CreateFolder.IsHitTestVisible = previousAddFolderHitability;
                RemoveFolder.IsHitTestVisible = previousRemoveFolderHitability;
                MoveFolder.IsHitTestVisible = previousMoveFolderHitability;
            }
            else if (isActivated && !mainScreen)
            {
                LeftBtn.Background = getImageBackground("Images/leftArrow.png") as ImageBrush;
                RightBtn.Background = getImageBackground("Images/bwrightArrow.png") as ImageBrush;
                CreateFolder.Background = getImageBackground("Images/bwaddFolder.png") as ImageBrush;
                if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)))
                {
                    RemoveFolder.Background = getImageBackground("Images/removeFolder.png") as ImageBrush;
                    RemoveFolder.IsHitTestVisible = true;
                }
                else
                {
                    RemoveFolder.Background = getImageBackground("Images/bwremoveFolder.png") as ImageBrush;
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
        /// Loads a relative URI through Application.GetResourceStream, decodes it with
        /// BitmapFrame.Create and wraps it in a new ImageBrush. It returns object, so callers cast
        /// the result back to ImageBrush.
        /// </summary>
        private object getImageBackground(String url)
        {
            Uri resourceLocaterUri = new Uri(url, UriKind.Relative);
            StreamResourceInfo streamInfo = Application.GetResourceStream(resourceLocaterUri);
            BitmapFrame temp = BitmapFrame.Create(streamInfo.Stream);
            ImageBrush myBrush = new ImageBrush();
            myBrush.ImageSource = temp;
            return myBrush;
        }

        /// <summary>
        /// Back arrow: from a subfolder view it reloads the groups; from the main screen it opens
        /// MenuPage and closes this window. The bar is then refreshed as expanded because the
        /// pointer is still over it.
        /// </summary>
        private void LeftBtn_Click(object sender, RoutedEventArgs e)
        {
            if (!mainScreen)
            {
                loadFolders();
            }
            else if (mainScreen)
            {
                MenuPage mp = new MenuPage();
                mp.Show();
                this.Close();
            }
            menuBarController(true);
        }

        /// <summary>
        /// Forward arrow: reopens the group last entered with a double-click, skipping element 0
        /// and decrypting the first three tab-separated fields of each later entry in the same way
        /// as the double-click handler.
        /// </summary>
        private void RightBtn_Click(object sender, RoutedEventArgs e)
        {
            if (!String.IsNullOrEmpty(currentMainFolder) && mainScreen)
            {
                List<String> subFolders = ffWriter.getSubFolderList(currentMainFolder);
                listBox.Items.Clear();
                int count = 0;
                foreach (String li in subFolders)
                {
                    if (count != 0)
                    {
                        String[] subFolder = li.Split('\t');
                        String folderNameToPass = tEncrypter.Decrypt(subFolder[0]);
                        String filePathToPass = tEncrypter.Decrypt(subFolder[1]);
                        String fileName = tEncrypter.Decrypt(subFolder[2]);
                        Folders subF = new Folders();
                        subF.FolderName = folderNameToPass;
                        subF.FolderPath = filePathToPass;
                        subF.FirstImageInFolder = fileName;
                        listBox.Items.Add(subF);
                    }
                    count++;
                }
                mainScreen = false;
            }
        }

        //Menu Bar Functions
        private void CreateFolder_Click(object sender, RoutedEventArgs e)
        {
            CMCreateFolder_Click(sender, e);
        }

        /// <summary>
        /// Only forwards when a Folders item is selected; CMDeleteFolder_Click then confirms or
        /// deletes depending on the screen.
        /// </summary>
        private void RemoveFolder_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)))
            {
                CMDeleteFolder_Click(sender, e);
            }
        }

        /// <summary>
        /// Opens a modal TagWindow for the selected group on the main screen, then reloads the
        /// groups after it closes so the list matches the stored data.
        /// </summary>
        private void MoveFolder_Click(object sender, RoutedEventArgs e)
        {
            if (listBox.SelectedItem != null && listBox.SelectedItem.GetType().Equals(typeof(Folders)) && mainScreen)
            {
                Folders f = (listBox.SelectedItem as Folders);
                TagWindow tw = new TagWindow(f.FolderName, null,5);
                tw.tagOrFavourite(false);
                tw.ShowDialog();
                loadFolders();
            }
        }
    }
}

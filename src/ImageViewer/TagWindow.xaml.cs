/*
 * A dialog that works in one of two ways, chosen by tagOrFavourite after construction. In tagging,
 * the path's tags are shown comma-separated, and OK replaces them wholly in the vault. In
 * favouriting, the favourite folders of the right kind are listed; the user picks one or creates
 * one, and OK adds the path or moves a favourite folder by mode. Modes 2 and 5 use the folder
 * favourites; all other modes use the image favourites. The window closes only after OK succeeds
 * or Cancel.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using ViewModel;

namespace ImageViewer
{
    /// <summary>
    /// Tags a folder or an image (modes 1 and 4), adds one to a favourite folder (modes 2 and 3),
    /// or moves a favourite folder's content into another favourite folder (5: folders, 6: images).
    /// </summary>
    public partial class TagWindow : Window
    {
        private string path; // the folder or image path, or in modes 5 and 6 the favourite folder's name
        private ListForm lForm;
        /// <summary>
        /// The code branches on 2 through 6; in tagging, mode 4 only changes the title.
        /// </summary>
        private int mode;
        private bool isTagging;
        private TagVault tagVault = new TagVault();
        private FavouriteFolderWriter ffWriter = new FavouriteFolderWriter();
        private FavouriteImageWriter ffImageWriter = new FavouriteImageWriter();

        public TagWindow(string path, ListForm lForm, int mode)
        {
            InitializeComponent();
            this.path = path;
            this.lForm = lForm;
            this.mode = mode;
            PathText.Text = path;
        }

        /// <summary>
        /// Sets the window up for tagging (true) or for picking a favourite folder (false).
        /// </summary>
        public void tagOrFavourite(bool tag)
        {
            isTagging = tag;
            if (tag)
            {
                Title = "Tag";
                TitleLabel.Content = mode == 4 ? "Tag this Image" : "Tag this Folder";
                InputLabel.Content = "Tags (separated by commas):";
                InputTextBox.Text = string.Join(", ", tagVault.getTagsOfPath(tagVault.readVault(), path));
                FolderListBox.Visibility = Visibility.Collapsed;
                CreateFolderBtn.Visibility = Visibility.Collapsed;
            }
            else
            {
                Title = "Favourite";
                TitleLabel.Content = mode >= 5 ? "Move \"" + path + "\" into:" : "Add to the favourite folder:";
                InputLabel.Content = "New folder name:";
                loadFavouriteFolders();
            }
            InputTextBox.Focus();
        }

        /// <summary>
        /// Element 0 of each entry is taken as the folder's name; image entries hold objects, so
        /// theirs is cast.
        /// </summary>
        private List<string> favouriteFolderNames()
        {
            if (mode == 2 || mode == 5)
            {
                return ffWriter.readFolder().Select(f => f[0]).ToList();
            }
            return ffImageWriter.readFolder().Select(f => f[0] as string).ToList();
        }

        private void loadFavouriteFolders()
        {
            FolderListBox.Items.Clear();
            foreach (string name in favouriteFolderNames())
            {
                // When moving (mode 5 or 6), the source folder is left out of the targets; the
                // comparison is case-sensitive.
                if (!(mode >= 5 && name.Equals(path)))
                {
                    FolderListBox.Items.Add(name);
                }
            }
            FolderListBox.SelectedIndex = 0;
        }

        /// <summary>
        /// The path's entry, as the vault is filtered by it.
        /// </summary>
        public TagClass createMainTag(string path)
        {
            // Only Paths matters to excludeTagFromTagVault; the name is the last path part.
            TagClass mainTag = new TagClass { TagName = Path.GetFileName(path) };
            mainTag.Paths.Add(path);
            return mainTag;
        }

        /// <summary>
        /// The vault's tags with the main tag's paths taken off.
        /// </summary>
        public List<TagClass> excludeTagFromTagVault(TagClass mainTag)
        {
            // Removes the path from every tag, ignoring case, and drops tags left with no path.
            return tagVault.excludePaths(tagVault.readVault(), mainTag.Paths);
        }

        public void addListToTagVault(List<TagClass> tags)
        {
            tagVault.writeVault(tags);
        }

        private void CreateFolderBtn_Click(object sender, RoutedEventArgs e)
        {
            string folderName = InputTextBox.Text.Trim();
            if (string.IsNullOrWhiteSpace(folderName))
            {
                NotificationLabel.Content = "Folder Name cannot be empty!";
                return;
            }
            // An existing name, in any case, is not created again but is still selected below.
            if (!favouriteFolderNames().Contains(folderName, StringComparer.CurrentCultureIgnoreCase))
            {
                if (mode == 2 || mode == 5)
                {
                    ffWriter.createFolder(folderName);
                }
                else
                {
                    ffImageWriter.createFolder(folderName);
                }
            }
            NotificationLabel.Content = "";
            loadFavouriteFolders();
            // The list is reloaded and the matching entry selected, so pressing OK next uses the
            // new or existing folder.
            FolderListBox.SelectedItem = FolderListBox.Items.Cast<string>().FirstOrDefault(n => n.Equals(folderName, StringComparison.CurrentCultureIgnoreCase));
        }

        private void OkBtn_Click(object sender, RoutedEventArgs e)
        {
            if (isTagging)
            {
                // Splits on commas or semicolons, trims, drops blanks and duplicates ignoring
                // case: "cat, Cat; dog," gives cat and dog.
                List<string> tagNames = InputTextBox.Text.Split(',', ';').Select(t => t.Trim()).Where(t => t.Length > 0)
                    .Distinct(StringComparer.CurrentCultureIgnoreCase).ToList();
                if (tagNames.Count == 0)
                {
                    NotificationLabel.Content = "Tag cannot be empty!";
                    return;
                }
                // Taking the path off every tag before adding the new names makes the input the
                // path's whole tag set, so a name deleted from the box is untagged.
                List<TagClass> tags = excludeTagFromTagVault(createMainTag(path));
                tagVault.addTags(tags, path, tagNames);
                addListToTagVault(tags);
            }
            else
            {
                string folderName = FolderListBox.SelectedItem as string;
                if (folderName == null)
                {
                    NotificationLabel.Content = "Choose or create a folder!";
                    return;
                }
                favourite(folderName);
            }
            // Reached only on success; each error above returns early and leaves the window open
            // for correction.
            Close();
        }

        private void favourite(string folderName)
        {
            switch (mode)
            {
                case 2:
                    List<List<string>> allFolders = ffWriter.readFolder();
                    Folders folder = new Folders();
                    // A path of three characters or fewer, such as the drive root "D:\", is kept
                    // whole as the name.
                    folder.FolderName = path.Length <= 3 ? path : new DirectoryInfo(path).Name;
                    folder.FolderPath = path;
                    // Extensions are upper-cased before the ListForm.ImageExtensions check, so
                    // ".jpg" and ".JPG" compare the same.
                    string firstImage = Directory.GetFiles(path).FirstOrDefault(f => ListForm.ImageExtensions.Contains(Path.GetExtension(f).ToUpperInvariant()));
                    if (firstImage != null)
                    {
                        folder.FirstImageInFolder = firstImage;
                    }
                    // An already-saved folder is not added again, and the file is rewritten only
                    // when something was added.
                    if (!ffWriter.checkFolderExists(allFolders, folder))
                    {
                        ffWriter.addSubFoldersToFolder(allFolders, folderName, folder);
                        ffWriter.writeListToFile(allFolders);
                    }
                    if (lForm != null)
                    {
                        // A calling ListForm gets the file's fresh contents, so its list matches
                        // what was just written.
                        lForm.AllFolders = ffWriter.readFolder();
                    }
                    break;
                case 3:
                    List<List<object>> allImages = ffImageWriter.readFolder();
                    ImageSet image = new ImageSet { ImagePath = path, ImageName = Path.GetFileName(path) };
                    // The image is added and saved only when the chosen folder does not already
                    // hold it.
                    if (!ffImageWriter.checkImageExists(allImages, folderName, image))
                    {
                        ffImageWriter.addImagesToFolder(allImages, folderName, image);
                        ffImageWriter.writeListToFile(allImages);
                    }
                    break;
                case 5:
                    // In modes 5 and 6, path holds the source favourite folder's name, which is
                    // moved under folderName; other modes reach no case and do nothing.
                    ffWriter.moveFolderToDestination(ffWriter.readFolder(), path, folderName);
                    break;
                case 6:
                    ffImageWriter.moveFolderToDestination(ffImageWriter.readFolder(), path, folderName);
                    break;
            }
        }

        private void CancelBtn_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}

/*
 * Searches the tag vault for one tag and splits its paths into folders and images by what exists
 * on disk now. Double-clicking a result opens the matching window. The Back button or Backspace
 * returns to the menu page.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using ViewModel;

namespace ImageViewer
{
    /// <summary>
    /// Looks a tag up in the tag vault and lists the folders and images that carry it.
    /// A folder opens in a ListForm, an image in an ImageScreen.
    /// </summary>
    public partial class SearchTag : Window
    {
        /// <summary>
        /// The vault file is read again on every search, so tags saved elsewhere since this window
        /// opened are found.
        /// </summary>
        private TagVault tagVault = new TagVault();

        public SearchTag()
        {
            InitializeComponent();
            SearchTextBox.Focus();
        }

        private void SearchBtn_Click(object sender, RoutedEventArgs e)
        {
            // Earlier results and notices are cleared first, so an empty or failed search never
            // shows stale entries.
            FolderResults.Items.Clear();
            ImageResults.Items.Clear();
            NotificationLabel.Content = "";
            if (string.IsNullOrWhiteSpace(SearchTextBox.Text))
            {
                NotificationLabel.Content = "Tag cannot be empty!";
                return;
            }

            // findTag trims the typed text and compares names ignoring case, so " Cats" finds
            // "cats".
            TagClass tag = tagVault.findTag(tagVault.readVault(), SearchTextBox.Text);
            if (tag == null)
            {
                NotificationLabel.Content = "No folder or image has this tag.";
                return;
            }
            foreach (string path in tag.Paths)
            {
                // A path that is now neither a folder nor a file is left out without notice.
                if (Directory.Exists(path))
                {
                    FolderResults.Items.Add(path);
                }
                else if (File.Exists(path))
                {
                    Image image = new Image { Width = 100, Height = 100, Tag = path };
                    // The path is made into an absolute Uri, and each result gets its own 100 ×
                    // 100 Image.
                    image.Source = new BitmapImage(new Uri(path, UriKind.Absolute));
                    ImageResults.Items.Add(new ImageSet { ImagePath = path, ImageName = Path.GetFileName(path), ImageFile = image });
                }
            }
        }

        private void SearchTextBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key.Equals(Key.Return))
            {
                SearchBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }

        private void FolderResults_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            string path = FolderResults.SelectedItem as string;
            if (path != null)
            {
                ListForm newListForm = new ListForm();
                newListForm.Show();
                // The path is set after Show, and raising Click runs the form's own submit handler
                // to load the folder.
                newListForm.URLTextBox.Text = path;
                newListForm.URLSubmitBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }

        private void ImageResults_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            ImageSet selectedItem = ImageResults.SelectedItem as ImageSet;
            if (selectedItem != null)
            {
                new ImageScreen(ImageResults, selectedItem.ImageFile).Show();
            }
        }

        private void SearchTag_KeyUp(object sender, KeyEventArgs e)
        {
            // Backspace goes back only while the search box does not have keyboard focus, so
            // deleting text never leaves the window.
            if (e.Key.Equals(Key.Back) && !SearchTextBox.IsKeyboardFocused)
            {
                BackBtn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            }
        }

        private void BackBtn_Click(object sender, RoutedEventArgs e)
        {
            MenuPage mp = new MenuPage();
            mp.Show();
            this.Close();
        }
    }
}

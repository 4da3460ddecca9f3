/*
 * Serves as the home window. Its main grid offers icons that open the folder browser or the tag
 * search, and a second favourites grid, shown in place of the main one, opens the favourite images
 * or favourite folders window. The constructor starts with the favourites grid collapsed and loads
 * each icon from application pack resources. Each navigation handler shows the new window and then
 * closes this one, so ListForm's Home button builds a fresh MenuPage each time.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;

namespace ImageViewer
{
    /// <summary>
    /// Interaction logic for MenuPage.xaml
    /// </summary>
    public partial class MenuPage : Window
    {
        public MenuPage()
        {
            // InitializeComponent must run before the lines below, because it creates the named
            // grids and images that they set.
            this.InitializeComponent();
            FavouritesMenuGrid.Visibility = Visibility.Collapsed;

            Favourites.Source = new BitmapImage(new Uri(@"pack://application:,,,/Images/Favorites.png"));
            Search.Source = new BitmapImage(new Uri(@"pack://application:,,,/Images/Search.png"));
            Folders.Source = new BitmapImage(new Uri(@"pack://application:,,,/Images/Folder.png"));

            FavouritesImageImg.Source = new BitmapImage(new Uri(@"pack://application:,,,/Images/Images.png"));
            FavouritesFoldersImg.Source = new BitmapImage(new Uri(@"pack://application:,,,/Images/Folder.png"));
        }

        private void Folders_MouseUp(object sender, MouseButtonEventArgs e)
        {
            ListForm mainForm = new ListForm();
            mainForm.Show();
            this.Close();
        }

        private void Favourites_MouseUp(object sender, MouseButtonEventArgs e)
        {
            // Swapping both grids keeps one of them visible at a time; Return_MouseUp and the
            // Backspace handler undo this swap.
            FavouritesMenuGrid.Visibility = Visibility.Visible;
            MenuPageGrid.Visibility = Visibility.Collapsed;
        }

        private void Return_MouseUp(object sender, MouseButtonEventArgs e)
        {
            FavouritesMenuGrid.Visibility = Visibility.Collapsed;
            MenuPageGrid.Visibility = Visibility.Visible;
        }

        private void MenuPage1_KeyUp(object sender, KeyEventArgs e)
        {
            // Backspace only returns from the favourites grid; on the main grid the key does
            // nothing.
            if (FavouritesMenuGrid.Visibility == Visibility.Visible && e.Key == Key.Back)
            {
                FavouritesMenuGrid.Visibility = Visibility.Collapsed;
                MenuPageGrid.Visibility = Visibility.Visible;
            }
        }

        private void FavouritesImageImg_MouseUp(object sender, MouseButtonEventArgs e)
        {
            FavouriteImagesWindow fIW = new FavouriteImagesWindow(null);
            fIW.Show();
            this.Close();
        }

        private void FavouritesFoldersImg_MouseUp(object sender, MouseButtonEventArgs e)
        {
            FavouriteFoldersWindow fEW = new FavouriteFoldersWindow(null);
            fEW.Show();
            this.Close();
        }

        /// <summary>
        /// Does the same as clicking the favourite-images icon, so the label and the icon act
        /// alike; both pass null to the window.
        /// </summary>
        private void LabelFavouritesImage_MouseUp(object sender, MouseButtonEventArgs e)
        {
            FavouriteImagesWindow fIW = new FavouriteImagesWindow(null);
            fIW.Show();
            this.Close();
        }

        private void LabelFavoritesFolders_MouseUp(object sender, MouseButtonEventArgs e)
        {
            FavouriteFoldersWindow fFW = new FavouriteFoldersWindow(null);
            fFW.Show();
            this.Close();
        }

        private void Search_MouseUp(object sender, MouseButtonEventArgs e)
        {
            SearchTag st = new SearchTag();
            st.Show();
            this.Close();
        }
    }
}

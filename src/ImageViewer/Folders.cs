/*
 * Holds display data for one favourite folder: its name, path, first image path, icon image and a
 * collection of TagClass items. The writers create it to carry a name and path into their search,
 * add and remove methods.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows.Controls;

namespace ImageViewer
{
    public class Folders
    {
        ObservableCollection<TagClass> listOfContentFolder;
        TagClass contentFolder;
        private string name;
        private Image folderImg;
        private string folderImagePath;
        private string firstImageInFolder;
        private string folderPath;
        

        public string FolderName {
            get { return name; }
            set { name = value; }
        }
        public ObservableCollection<TagClass> ListOfContentFolder {
            get { return listOfContentFolder; }
            set { listOfContentFolder = value; }
        }
        public Image FolderImg
        {
            get { return folderImg; }
            set { folderImg = value; }
        }
        public string FolderImagePath
        {
            get { return folderImagePath; }
            set { folderImagePath = value; }
        }
        public string FirstImageInFolder
        {
            get { return firstImageInFolder; }
            set { firstImageInFolder = value; }
        }
        public string FolderPath {
            get
            {
                return folderPath;
            }
            set
            {
                folderPath = value;
            }
        }

        // Constructor
        public Folders()
        {
            // Each instance starts with a WPF Image of the closed-folder icon from application
            // resources, that URI in FolderImagePath and a transparent picture as
            // FirstImageInFolder, so addSubFoldersToFolder has a path to store when none was set.
            folderImg = new Image();
            folderImg.Source = new System.Windows.Media.Imaging.BitmapImage(new Uri(@"pack://application:,,,/Images/folderClosed-ori.ico"));
            folderImagePath = @"pack://application:,,,/Images/folderClosed-ori.ico";
            firstImageInFolder = @"pack://application:,,,/Images/transparent.png";
        }
    }
}

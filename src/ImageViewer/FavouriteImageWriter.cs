/*
 * Keeps named groups of favourite images in logs/FavouriteImageFolders.txt, in the same header and
 * end-line layout as the folder file but with one line per image holding Crypt of its path.
 * readFolder yields List<List<object>> where element 0 of each group is the decrypted name string
 * and the rest are ViewModel.ImageSet objects, and writeListToFile writes that shape back. The
 * add, check and remove-image methods change only the lists; removeFolderFromList and
 * moveFolderToDestination also rewrite the file.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace ImageViewer
{
    class FavouriteImageWriter
    {
        TagEncrypter tEncrpyter;
        private List<List<string>> data;
        /// <summary>
        /// Replaced on each readFolder call; the other methods work on the list passed to them.
        /// </summary>
        private List<List<object>> imageData;
        public FavouriteImageWriter()
        {
            tEncrpyter = new TagEncrypter();
            initialize();
        }

        /// <summary>
        /// Seeds a missing file with a text line and an empty Default group; an existing file is
        /// kept.
        /// </summary>
        public void initialize()
        {
            if (!File.Exists(@"logs/FavouriteImageFolders.txt"))
            {
                using (StreamWriter sw = new StreamWriter(@"logs/FavouriteImageFolders.txt", true))
                {
                    sw.WriteLine(@"This is a Favoruite Folder file. All folders are encrypted so non-users can't read the tags.");

                    sw.Write("[@\t");
                    sw.Write(tEncrpyter.Crypt(@"Default"));
                    sw.WriteLine("\t@]");
                    sw.WriteLine("[@\tEND\t@]");

                    sw.Close();
                }
            }
        }

        /// <summary>
        /// Appends an empty group to the file only; readFolder has to run again to see it in
        /// memory.
        /// </summary>
        public void createFolder(string folderName)
        {
            using (StreamWriter sw = new StreamWriter(@"logs/FavouriteImageFolders.txt", true))
            {
                sw.Write("[@\t");
                sw.Write(tEncrpyter.Crypt(folderName));
                sw.WriteLine("\t@]");
                sw.WriteLine("[@\tEND\t@]");
            }
        }

        /// <summary>
        /// The Length check lets tab-free lines such as the text line be skipped, and an exception
        /// inside is rethrown to the caller. Each line up to the end line is decrypted into an
        /// ImageSet whose ImageName is Path.GetFileName of the path, for example "a.jpg" from
        /// "C:\pics\a.jpg", because the file stores no name.
        /// </summary>
        public List<List<object>> readFolder()
        {
            imageData = new List<List<object>>();
            using (StreamReader sr = new StreamReader(@"logs/FavouriteImageFolders.txt"))
            {
                string line = "";
                string endStr = "[@\tEND\t@]";
                while ((line = sr.ReadLine()) != null)
                {
                    string[] tokes = line.Split('\t');
                    try { 
                        if (tokes.Length>1 && tokes[0].Equals("[@") && tokes[2].Equals("@]")) //start token found
                        {
                            List<object> values = new List<object>();

                            string nameOfFolder = tokes[1];
                            if (!tokes[1].Equals("END"))
                            {
                                nameOfFolder = tEncrpyter.Decrypt(tokes[1]);
                            }

                            values.Add(nameOfFolder);
                            line = sr.ReadLine();

                            while (!string.Equals(line, endStr, StringComparison.CurrentCultureIgnoreCase))
                            {
                                line = tEncrpyter.Decrypt(line);
                                ViewModel.ImageSet imageSet = new ViewModel.ImageSet();
                                imageSet.ImagePath = line;
                                imageSet.ImageName = Path.GetFileName(line);
                                values.Add(imageSet);
                                line = sr.ReadLine();
                            }
                            imageData.Add(values);

                        }
                        else
                        {

                        }
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }
            }
            return imageData;
        }


        /// <summary>
        /// Appends the same ImageSet object to every group named folderName (exact match), with no
        /// duplicate check, and returns the list it was given.
        /// </summary>
        public List<List<object>> addImagesToFolder(List<List<object>> folderList, string folderName, ViewModel.ImageSet image)
        {
            foreach (List<object> list in folderList)
            {
                if (list[0].Equals(folderName))
                {
                    list.Add(image);
                }
            }

            return folderList;
        }

        /// <summary>
        /// Truncates the file, then writes each group. Items are told apart by exact runtime type:
        /// a string becomes a header through Crypt, an ImageSet a line with Crypt of ImagePath
        /// only, so ImageName is not stored and other types are left out.
        /// </summary>
        public void writeListToFile(List<List<object>> folderList)
        {
            // Remove all content from textfile
            File.WriteAllText(@"logs/FavouriteImageFolders.txt", String.Empty);

            using (StreamWriter sw = new StreamWriter(@"logs/FavouriteImageFolders.txt", true))
            {
                foreach (List<object> folder in folderList)
                {
                    foreach (object folderOrImage in folder)
                    {
                        if (folderOrImage.GetType().Equals((typeof(string)))) //if object is the folder name
                        {
                            sw.Write("[@\t");
                            sw.Write(tEncrpyter.Crypt(folderOrImage as string));
                            sw.WriteLine("\t@]");
                        }else if(folderOrImage.GetType().Equals(typeof(ViewModel.ImageSet)))
                        {
                            sw.WriteLine(tEncrpyter.Crypt((folderOrImage as ViewModel.ImageSet).ImagePath));
                        }
                    }

                    sw.WriteLine("[@\tEND\t@]");
                }
                sw.Close();
            }
        }

        /// <summary>
        /// Works as in the folder writer: completeRemove drops groups matching ignoring case,
        /// otherwise the matching group's name is stripped and its images appended to the first
        /// group kept. The caller's list is refilled in place and the file rewritten.
        /// </summary>
        public void removeFolderFromList(List<List<object>> allFolders, Folders folder, bool completeRemove)
        {
            List<List<object>> newFolderStructure = new List<List<object>>();
            if (completeRemove)
            {
                foreach (List<object> folderInfo in allFolders) //iterate through each folderinfo subfolder
                {
                    if (!string.Equals(folderInfo[0] as string, folder.FolderName, StringComparison.CurrentCultureIgnoreCase)) //if first item isnt equal to folderName to remove
                    {
                        newFolderStructure.Add(folderInfo); //add items to new folder structure
                    }
                }
            }
            else
            {
                foreach (List<object> folderInfo in allFolders)
                {
                    if (string.Equals(folderInfo[0] as string, folder.FolderName, StringComparison.CurrentCultureIgnoreCase) && newFolderStructure.Count > 0) //the first 'default' folder itself stays
                    {
                        folderInfo.RemoveAt(0); //remove folder name
                        newFolderStructure[0].AddRange(folderInfo); //add items to first 'default' folder
                    }
                    else
                    {
                        newFolderStructure.Add(folderInfo); //add items to new folder structure
                    }
                }
            }

            allFolders.Clear();
            allFolders.AddRange(newFolderStructure);
            writeListToFile(allFolders);
        }

        /// <summary>
        /// Removes the first ImageSet whose path matches ignoring case, in any group for a null
        /// folderName or only in the exact-named group otherwise. counter tracks the item's index,
        /// so RemoveAt(counter) removes that position; index 0 is the name, which is not an
        /// ImageSet. The goto leaves both loops at once after the change. The file is not written.
        /// </summary>
        public void removeImageFromList(List<List<object>> allFolders, ViewModel.ImageSet image, string folderName)
        {
            bool keepRemoving = false;
            while (!keepRemoving)
            {
                foreach (List<object> v in allFolders)
                {
                    int counter = 0;
                    foreach (object item in v) // iterate through each entry in sublist
                    {
                        if (folderName == null)
                        {
                            if (item.GetType().Equals(typeof(ViewModel.ImageSet)) && string.Equals((item as ViewModel.ImageSet).ImagePath, image.ImagePath, StringComparison.CurrentCultureIgnoreCase))
                            {
                                v.RemoveAt(counter);
                                keepRemoving = true;
                                goto LoopEnd;
                            }
                            else
                            {
                                keepRemoving = false;
                            }
                        }
                        else
                        {
                            if (counter != 0 && v[0].Equals(folderName))
                            {
                                if (item.GetType().Equals(typeof(ViewModel.ImageSet)) && string.Equals((item as ViewModel.ImageSet).ImagePath, image.ImagePath, StringComparison.CurrentCultureIgnoreCase))
                                {
                                    v.Remove(item);
                                    keepRemoving = true;
                                    goto LoopEnd;
                                }
                                else
                                {
                                    keepRemoving = false;
                                }
                            }
                        }
                        counter++;
                    }
                }
                //label added to break two foreach loops with goto command
                break;
                LoopEnd:
                ;


            }
        }

        /// <summary>
        /// True when an ImageSet has exactly the given path, compared case-sensitively unlike
        /// removeImageFromList, across all groups for a null folderName or only groups with that
        /// name. The while loop runs once, left by the goto or the break.
        /// </summary>
        public bool checkImageExists(List<List<object>> allFolders, string folderName, ViewModel.ImageSet image)
        {
            bool returnValue = false;
            bool keepRemoving = false;
            while (!keepRemoving)
            {
                foreach (List<object> v in allFolders)
                {
                    if (folderName == null)
                    {
                        foreach (var item in v) // iterate through each entry in sublist
                        {
                            if (item.GetType().Equals(typeof(ViewModel.ImageSet)))
                            {
                                if ((item as ViewModel.ImageSet).ImagePath.Equals(image.ImagePath))
                                {
                                    returnValue = true;
                                    keepRemoving = true;
                                    goto LoopEnd;
                                }
                            }
                        }
                    }
                    else
                    {
                        if (folderName.Equals(v[0]))
                        {
                            foreach (var item in v) // iterate through each entry in sublist
                            {
                                if (item.GetType().Equals(typeof(ViewModel.ImageSet)))
                                {
                                    if ((item as ViewModel.ImageSet).ImagePath.Equals(image.ImagePath))
                                    {
                                        returnValue = true;
                                        keepRemoving = true;
                                        goto LoopEnd;
                                    }
                                }
                            }
                        }
                    }
                }
                //label added to break two foreach loops with goto command
                break;
            LoopEnd:
                ;
            }
            return returnValue;
        }

        /// <summary>
        /// Collects the ImageSet items of every group named folderName into a new list that shares
        /// the ImageSet objects with allFolders; no match gives an empty list. Element 0 of each
        /// group has to be a non-null string, as readFolder produces.
        /// </summary>
        public List<ViewModel.ImageSet> getFolderFromList(List<List<object>> allFolders, string folderName)
        {
            List<ViewModel.ImageSet> newFolderStructure = new List<ViewModel.ImageSet>();

            foreach (List<object> folderInfo in allFolders) //iterate through each folderinfo subfolder
            {
                string folderNameTemp = folderInfo[0] as string;
                if (folderNameTemp.Equals(folderName)) //if folder name matches
                {
                    foreach (object item in folderInfo)
                    {
                        if(item.GetType().Equals(typeof(ViewModel.ImageSet))) //if items are images
                            newFolderStructure.Add(item as ViewModel.ImageSet); //add items to new folder structure
                    }
                }
            }

            return newFolderStructure;
        }

        /// <summary>
        /// Takes the target group's images, removes the group from list and file, re-reads the
        /// file, adds each image not already in the destination group, and rewrites the file.
        /// Duplicates are checked only within the destination. allFolders is reassigned, so the
        /// caller's list shows the removal but not the additions.
        /// </summary>
        public void moveFolderToDestination(List<List<object>> allFolders, string folderNameTarget, string folderNameDestination)
        {
            List<ViewModel.ImageSet> newFolderStructure = getFolderFromList(allFolders, folderNameTarget); //extract folderinfo from folderlist
            Folders folder = new Folders();
            folder.FolderName = folderNameTarget;
            removeFolderFromList(allFolders, folder, true); //remove folderinfos from folderlist
            allFolders = readFolder(); //refresh folderlist
            foreach (ViewModel.ImageSet image in newFolderStructure)
            {
                if (checkImageExists(allFolders, folderNameDestination, image)) //check if image already exists at destination
                {

                }
                else
                {
                    addImagesToFolder(allFolders, folderNameDestination, image); //add image to corresponding folder
                }
            }
            writeListToFile(allFolders); //write changes to file
        }

        /// <summary>
        /// Returns a new list copying the first group with an exact name match, name included at
        /// index 0, or null when none matches.
        /// </summary>
        public List<object> findFolderFromList(List<List<object>> allFolders, string folderName)
        {
            List<object> newFolderStructure = new List<object>();
            foreach (List<object> folderInfo in allFolders) //iterate through each folderinfo subfolder
            {
                if ((folderInfo[0] as string).Equals(folderName)) //if first item equals the folderName to find
                {
                    foreach (object item in folderInfo)
                    {
                        newFolderStructure.Add(item); //add items to new folder structure
                    }
                    return newFolderStructure;
                }
            }
            return null;
        }
    }

}

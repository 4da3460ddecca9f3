/*
 * Keeps named favourite folder groups in logs/FavouriteFolders.txt and edits them through an
 * in-memory List<List<string>>. Each group is stored as a header line "[@\t<Crypt(name)>\t@]",
 * then entry lines "Crypt(name)\tCrypt(path)\tCrypt(first image)", then the end line
 * "[@\tEND\t@]". readFolder turns the file into lists whose element 0 is the decrypted group name
 * and whose later elements are entry lines still in stored form, and writeListToFile reverses
 * this. The search and add methods change only the lists, while removeFolderFromList and
 * moveFolderToDestination also rewrite the file.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace ImageViewer
{
    class FavouriteFolderWriter
    {
        TagEncrypter tEncrpyter;
        /// <summary>
        /// Set only by readFolder; the one-argument getSubFolderList reads it, so readFolder has to
        /// run first.
        /// </summary>
        private List<List<string>> data;
        public FavouriteFolderWriter()
        {
            tEncrpyter = new TagEncrypter();
            // Runs in the constructor so the file exists before any read or append; an existing
            // file is left as it is.
            initialize();
        }

        public void initialize()
        {
            // Only a missing file is seeded, with a text line and an empty Default group; the text
            // line has no tab fields, so readFolder skips it.
            if (!File.Exists(@"logs/FavouriteFolders.txt"))
            {
                using (StreamWriter sw = new StreamWriter(@"logs/FavouriteFolders.txt", true))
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
        /// Appends an empty group to the end of the file without looking for one with the same
        /// name; the in-memory lists are untouched, so callers re-read with readFolder.
        /// </summary>
        public void createFolder(string folderName)
        {
            using (StreamWriter sw = new StreamWriter(@"logs/FavouriteFolders.txt", true))
            {
                sw.Write("[@\t");
                sw.Write(tEncrpyter.Crypt(folderName));
                sw.WriteLine("\t@]");
                sw.WriteLine("[@\tEND\t@]");
            }
        }

        /// <summary>
        /// Builds a fresh list on each call and also stores it in data. A line is a header when its
        /// first tab field is "[@" and its third is "@]"; each following line up to the end marker
        /// is copied unchanged into that group. A line with fewer than three tab fields throws an
        /// index error inside the try, and the empty catch turns that into skipping the line.
        /// Example: the seeded file yields one list, ["Default"].
        /// </summary>
        public List<List<string>> readFolder()
        {
            data = new List<List<string>>();
            using (StreamReader sr = new StreamReader(@"logs/FavouriteFolders.txt"))
            {
                string line;
                string[] tokes;
                string endStr = "[@\tEND\t@]";
                while ((line = sr.ReadLine()) != null)
                {
                    tokes = line.Split('\t');
                    try { 
                        if (tokes[0].Equals("[@") && tokes[2].Equals("@]")) //start token found
                        {
                            string nameOfFolder = tokes[1];
                            if (!tokes[1].Equals("END"))
                            {
                                nameOfFolder = tEncrpyter.Decrypt(tokes[1]);
                            }

                            List<string> infolist = new List<string>();
                            infolist.Add(nameOfFolder);
                            line = sr.ReadLine();

                            // The end line is matched ignoring case and is consumed here, so the
                            // outer loop resumes on the line after it.
                            while (!string.Equals(line, endStr, StringComparison.CurrentCultureIgnoreCase))
                            {
                                infolist.Add(line);
                                line = sr.ReadLine();
                            }
                            data.Add(infolist);
                        }
                        else
                        {

                        }
                    }
                    catch (Exception) {
                    }
                }
            }
            return data;
        }

        /// <summary>
        /// Returns the last group in data whose name matches exactly (case-sensitive), as the same
        /// list object, so changing the result changes data; with no match it returns a new empty
        /// list.
        /// </summary>
        public List<string> getSubFolderList(string folderName)
        {
            List<string> returnValue = new List<string>();
            foreach (List<string> folderInSub in data)
            {
                if (folderInSub[0].Equals(folderName))
                {
                    returnValue = folderInSub;
                }
            }
            return returnValue;
        }

        /// <summary>
        /// moveFolderToDestination keeps the list returned here and reads its entries after the
        /// group has been taken out of allFolders.
        /// </summary>
        public List<string> getSubFolderList(List<List<string>> allFolders, string folderName)
        {
            List<string> returnValue = new List<string>();
            foreach (List<string> folderInSub in allFolders)
            {
                if (folderInSub[0].Equals(folderName))
                {
                    returnValue = folderInSub;
                }
            }
            return returnValue;
        }

        /// <summary>
        /// True when any group holds an entry whose first two tab fields decrypt to the folder's
        /// name and path. Element 0 and literal END items are skipped. The while loop runs once: a
        /// match jumps past the break to LoopEnd with keepRemoving set, which ends the loop, and
        /// otherwise the break ends it with returnValue false.
        /// </summary>
        public bool checkFolderExists(List<List<string>> folderList, Folders folder)
        {
            bool returnValue = false;
            bool keepRemoving = false;
            while (!keepRemoving)
            {
                foreach (List<string> v in folderList)
                {
                    int counter = 0;
                    foreach (string item in v) // iterate through each entry in sublist
                    {
                        if (counter != 0 && !item.Equals("END"))
                        {
                            string[] subFolder = item.Split('\t');
                            if (string.Equals(tEncrpyter.Decrypt(subFolder[1]), folder.FolderPath) && string.Equals(tEncrpyter.Decrypt(subFolder[0]), folder.FolderName)) //check for link and name of folder
                            {
                                returnValue = true;
                                keepRemoving = true;
                                goto LoopEnd;
                            }
                            else
                            {
                                returnValue = false;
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
            return returnValue;
        }

        /// <summary>
        /// Adds one entry to every group whose name matches exactly, in the same stored form
        /// readFolder keeps, so checkFolderExists can split and decrypt it. Nothing is written to
        /// the file here.
        /// </summary>
        public void addSubFoldersToFolder(List<List<string>> folderList, string folderName,Folders subfolder)
        {
            foreach (List<string> folder in folderList)
            {
                if(folder[0].Equals(folderName))
                {
                    string encName = tEncrpyter.Crypt(subfolder.FolderName);
                    string encPath = tEncrpyter.Crypt(subfolder.FolderPath);
                    string encImage = tEncrpyter.Crypt(subfolder.FirstImageInFolder);
                    string newLine = encName + "\t" + encPath + "\t" + encImage;
                    folder.Add(newLine);
                }
            }
        }

        /// <summary>
        /// Truncates the file, then appends each group: element 0 goes through Crypt into a header
        /// line, later items are written unchanged, and each group closes with the end line.
        /// Entries in the lists therefore have to stay in stored form.
        /// </summary>
        public void writeListToFile(List<List<string>> folderList)
        {
            // Remove all content from textfile
            File.WriteAllText(@"logs/FavouriteFolders.txt", String.Empty);

            using (StreamWriter sw = new StreamWriter(@"logs/FavouriteFolders.txt", true))
            {
                foreach (List<string> folder in folderList)
                {
                    bool writeFolderStartToken = false;
                    foreach (string item in folder)
                    {
                        if (!writeFolderStartToken)
                        {
                            sw.Write("[@\t");
                            sw.Write(tEncrpyter.Crypt(item));
                            sw.WriteLine("\t@]");
                            writeFolderStartToken = true;
                        }
                        else
                        {
                            sw.WriteLine(item);
                        }
                    }

                    sw.WriteLine("[@\tEND\t@]");
                }
                sw.Close();
            }
        }

        /// <summary>
        /// With completeRemove, every group whose name matches ignoring case is dropped. Otherwise
        /// the matching group loses its name and its entries go into the first group kept so far,
        /// and a match that would itself be first is kept. Example: [Default, a] and [Trips, b, c],
        /// removing Trips, give [Default, a, b, c].
        /// </summary>
        public void removeFolderFromList(List<List<string>> allFolders, Folders folder, bool completeRemove)
        {
            List<List<string>> newFolderStructure = new List<List<string>>();
            if (completeRemove)
            {
                foreach (List<string> folderInfo in allFolders) //iterate through each folderinfo subfolder
                {
                    if (!string.Equals(folderInfo[0], folder.FolderName, StringComparison.CurrentCultureIgnoreCase)) //if first item isnt equal to folderName to remove
                    {
                        newFolderStructure.Add(folderInfo); //add items to new folder structure
                    }
                }
            }
            else
            {
                foreach (List<string> folderInfo in allFolders)
                {
                    if (string.Equals(folderInfo[0], folder.FolderName, StringComparison.CurrentCultureIgnoreCase) && newFolderStructure.Count > 0) //the first 'default' folder itself stays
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

            // The caller's list is refilled in place so its references see the result, then the
            // file is rewritten.
            allFolders.Clear();
            allFolders.AddRange(newFolderStructure);
            writeListToFile(allFolders);
        }


        /// <summary>
        /// Removes the first entry whose decrypted path and name match: in any group when
        /// folderName is null, otherwise only in the group with that exact name, skipping element
        /// 0. The goto leaves both loops straight after the removal, before the enumerator moves
        /// on. Only the list changes; writeListToFile persists it.
        /// </summary>
        public void removeSubFolderFromList(List<List<string>> allFolders, Folders subFolder, string folderName)
        {
            bool keepRemoving = false;
            while (!keepRemoving)
            {
                foreach (List<string> v in allFolders)
                {
                    int counter = 0;
                    foreach (string item in v) // iterate through each entry in sublist
                    {
                        if (folderName == null)
                        {
                            if (counter != 0) //if item > first (the first line is just the name of the folder, no folder here)
                            {
                                string[] subFolderTokens = item.Split('\t');
                                if (string.Equals(tEncrpyter.Decrypt(subFolderTokens[1]), subFolder.FolderPath) && string.Equals(tEncrpyter.Decrypt(subFolderTokens[0]), subFolder.FolderName)) //check for link and name of folder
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
                        else
                        {
                            if (counter != 0 && v[0].Equals(folderName))
                            {
                                string[] subFolderTokens = item.Split('\t');
                                if (string.Equals(tEncrpyter.Decrypt(subFolderTokens[1]), subFolder.FolderPath) && string.Equals(tEncrpyter.Decrypt(subFolderTokens[0]), subFolder.FolderName)) //check for link and name of folder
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
        /// True when any item has at least two tab fields and its second decrypts exactly to link;
        /// group names have no tabs, and the entry name is not compared.
        /// </summary>
        public bool checkSubFolderExists(List<List<string>> allFolders, string link)
        {
            bool returnValue = false;
            bool keepRemoving = false;
            while (!keepRemoving)
            {
                foreach (List<string> folderInSub in allFolders)
                {
                    foreach (string item in folderInSub)
                    {
                        string[] subFolder = item.Split('\t');
                        if (subFolder.Length > 1 && tEncrpyter.Decrypt(subFolder[1]).Equals(link))
                        {
                            returnValue = true;
                            keepRemoving = true;
                            goto LoopEnd;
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
        /// Takes the target group out of the list and the file, re-reads the file, adds each entry
        /// whose path is not already in any group to the destination, and rewrites the file.
        /// allFolders is reassigned to the re-read list, so the caller's list shows the removal but
        /// not the additions.
        /// </summary>
        public void moveFolderToDestination(List<List<string>> allFolders, string folderNameTarget, string folderNameDestination)
        {
            List<string> folderInfo = getSubFolderList(allFolders, folderNameTarget); //extract folderinfo from folderlist
            Folders folder = new Folders();
            folder.FolderName = folderNameTarget;
            removeFolderFromList(allFolders, folder, true); //remove folderinfos from folderlist
            allFolders = readFolder(); //refresh folderlist
            foreach (string subFolder in folderInfo)
            {
                string[] folderToken = subFolder.Split('\t');
                // Skips element 0, the plain group name, which has no tab fields.
                if (folderToken.Length > 1)
                {
                    Folders folderDecrypt = new Folders();
                    folderDecrypt.FolderName = tEncrpyter.Decrypt(folderToken[0]);
                    folderDecrypt.FolderPath = tEncrpyter.Decrypt(folderToken[1]);
                    folderDecrypt.FirstImageInFolder = tEncrpyter.Decrypt(folderToken[2]);

                    if (checkSubFolderExists(allFolders, folderDecrypt.FolderPath)) //check if folder already exists at destination
                    {

                    }
                    else
                    {
                        addSubFoldersToFolder(allFolders, folderNameDestination, folderDecrypt); //add folderinfo to corresponding folder
                    }
                }
            }
            writeListToFile(allFolders); //write changes to file
        }

        
    }

}

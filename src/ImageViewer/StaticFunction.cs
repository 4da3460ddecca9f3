/*
 * Static helpers for picking image files and for formatting and analysing image data.
 * OpenImageFile shows a multi-select file dialog; a multi-file pick is returned as chosen, while a
 * single pick is expanded by GetFileNames into every image in that folder, rotated so the picked
 * file comes first. Both paths update the remembered folder that seeds the dialog's next starting
 * directory. The other helpers are independent: a size-to-unit formatter, a wrapping index, and a
 * luminance histogram with a scaler for drawing it, plus an import of the GDI DeleteObject call.
 */
using System;
using System.IO;
using System.Linq;
using System.Collections.Generic;
using Microsoft.Win32;

namespace ImageViewer
{
    public class StaticFunction
    {
        /// <summary>
        /// Imported GDI call that frees a GDI object handle.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll")]
        internal static extern bool DeleteObject(IntPtr handle);

        /// <summary>
        /// Last folder images were taken from; null until a first pick, and used as the dialog's
        /// starting folder.
        /// </summary>
        private static string _private_ImageDirectoryPath;

        internal static bool OpenImageFile(ref string[] _parameter_ref_FilePathCollection)
        {
            OpenFileDialog OpenFileDialogTemp = new OpenFileDialog()
            {
                Title = "Select Images",
                CheckFileExists = true,
                CheckPathExists = true,
                Multiselect = true,
                ValidateNames = true,
                ReadOnlyChecked = true,
                ShowReadOnly = false,
                RestoreDirectory = true,
                DereferenceLinks = true,
                Filter = "Image|*.BMP;*.DIB;*.PNG;*.JPG;*.JPEG;*.JPE;*.JFIF;*.GIF;*.TIF;*.TIFF;*.ICO;*.WMF;*.EMF;*.JPS;*.PNS;*.MPO;*.WDP;*.RLE;*.CGM;*.PCT" +
                            "|RAW|*.RAW;*.CR2;*.CRW;*.NEF;*.ARW;*.SR2;*.SRF;*.ORF;*.PEF;*.RWL;*.MRW;*.ERF;*.RW2;*.RAF;*.DCR;*.X3F;*.DNG" +
                            "|All|*.*",
                FilterIndex = 1,
                InitialDirectory = _private_ImageDirectoryPath
            };
            // ShowDialog returns a nullable bool, so comparing with true treats both cancel
            // (false) and null as no pick.
            if (OpenFileDialogTemp.ShowDialog() == true && OpenFileDialogTemp.FileNames.Length > 0)
            {
                if (OpenFileDialogTemp.FileNames.Length > 1)
                {
                    // FileName is the first selected file; its folder becomes the remembered
                    // directory.
                    _private_ImageDirectoryPath = Path.GetDirectoryName(OpenFileDialogTemp.FileName);
                    _parameter_ref_FilePathCollection = OpenFileDialogTemp.FileNames;
                }
                else
                {
                    // A single pick loads the whole folder instead of just that file.
                    _parameter_ref_FilePathCollection = GetFileNames(OpenFileDialogTemp.FileName);
                }
                return true;
            }
            // On cancel the ref array is left unchanged.
            return false;
        }

        internal static string GetFileSize(double _parameter_FileSize)
        {
            // Each step divides by 1024 and rounds to three decimals, moving up a unit while the
            // value is at least 1024; e.g. 1536 bytes gives 1.5 KB, and 1023 stays 1023 Byte.
            if (_parameter_FileSize < (1 << 10))
            {
                return _parameter_FileSize.ToString() + " Byte";
            }
            _parameter_FileSize = Math.Round(_parameter_FileSize / (1 << 10), 3);
            if (_parameter_FileSize < (1 << 10))
            {
                return _parameter_FileSize.ToString() + " KB";
            }
            _parameter_FileSize = Math.Round(_parameter_FileSize / (1 << 10), 3);
            if (_parameter_FileSize < (1 << 10))
            {
                return _parameter_FileSize.ToString() + " MB";
            }
            _parameter_FileSize = Math.Round(_parameter_FileSize / (1 << 10), 3);
            if (_parameter_FileSize < (1 << 10))
            {
                return _parameter_FileSize.ToString() + " GB";
            }
            _parameter_FileSize = Math.Round(_parameter_FileSize / (1 << 10), 3);
            // Anything from 1024 GB upward is reported in TB, however large.
            return _parameter_FileSize.ToString() + " TB";
        }

        /// <summary>
        /// 序號越界時首尾相接
        /// </summary>
        internal static int GetWrappedIndex(int _parameter_Index, int _parameter_Length)
        {
            // Adding the length after the first modulo maps negative remainders into range: index
            // -1 with length 5 gives (-1 + 5) % 5 = 4, and 7 gives 2. A length of zero throws
            // DivideByZeroException.
            return ((_parameter_Index % _parameter_Length) + _parameter_Length) % _parameter_Length;
        }

        /// <summary>
        /// BGRA 像素的亮度直方圖（256 級）
        /// </summary>
        internal static int[] GetHistogram(byte[] _parameter_BgraPixels)
        {
            int[] HistogramTemp = new int[256];
            // Steps four bytes per pixel; trailing bytes that don't form a whole pixel are
            // skipped.
            for (int Offset = 0; Offset + 3 < _parameter_BgraPixels.Length; Offset += 4)
            {
                // Weights of 114, 587 and 299 per thousand on blue, green and red sum to 1000, so
                // integer luminance stays within 0 to 255; pure white gives 255 * 1000 / 1000 =
                // 255. Alpha is ignored.
                HistogramTemp[(_parameter_BgraPixels[Offset] * 114 + _parameter_BgraPixels[Offset + 1] * 587 + _parameter_BgraPixels[Offset + 2] * 299) / 1000]++;
            }
            return HistogramTemp;
        }

        /// <summary>
        /// 直方圖按最高一級縮放到指定高度
        /// </summary>
        internal static int[] GetHistogramHeights(int[] _parameter_Histogram, int _parameter_MaxHeight)
        {
            // A floor of 1 keeps an all-zero histogram from dividing by zero; it then maps to all
            // zeros.
            int MaxTemp = Math.Max(1, _parameter_Histogram.Max());
            // The long cast keeps count times height from overflowing int; the tallest bin gets
            // exactly the max height, e.g. counts 50 and 200 at height 100 give 25 and 100.
            return _parameter_Histogram.Select(Count => (int)((long)Count * _parameter_MaxHeight / MaxTemp)).ToArray();
        }

        internal static string[] GetFileNames(string _parameter_FileName)
        {
            // Also updates the remembered folder for the next dialog.
            _private_ImageDirectoryPath = Path.GetDirectoryName(_parameter_FileName);
            List<string> FilePathCollection = new List<string>();
            string[] ImageFileExtensions =
                new string[]
                {
                    "*.BMP", "*.DIB", "*.PNG", "*.JPG", "*.JPEG", "*.JPE", "*.JFIF", "*.GIF", "*.TIF", "*.TIFF", "*.ICO", "*.WMF", "*.EMF", "*.JPS", "*.PNS", "*.MPO", "*.WDP", "*.RLE", "*.CGM", "*.PCT",
                    "*.RAW", "*.CR2", "*.CRW", "*.NEF", "*.ARW", "*.SR2", "*.SRF", "*.ORF", "*.PEF", "*.RWL", "*.MRW", "*.ERF", "*.RW2", "*.RAF", "*.DCR", "*.X3F", "*.DNG"
                };
            // One search per pattern; a three-letter pattern such as *.JPE also matches longer
            // extensions like .JPEG, so the Distinct below drops duplicates, comparing
            // case-insensitively.
            foreach (string ImageFileExtension in ImageFileExtensions)
            {
                FilePathCollection.AddRange(Directory.GetFiles(_private_ImageDirectoryPath, ImageFileExtension, SearchOption.TopDirectoryOnly));
            }
            FilePathCollection = FilePathCollection.Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            if (FilePathCollection.Count > 0)
            {
                // Sort uses the default culture-aware string comparison.
                FilePathCollection.Sort();
                // IndexOf is an exact, case-sensitive match; a result of -1 or 0 leaves the order
                // as it is.
                int CurrentImageFilePathIndex = FilePathCollection.IndexOf(_parameter_FileName);
                if (CurrentImageFilePathIndex > 0)
                {
                    // Moves the files before the picked one to the end: [a, b, c, d] with c picked
                    // becomes [c, d, a, b].
                    FilePathCollection.AddRange(FilePathCollection.GetRange(0, CurrentImageFilePathIndex));
                    FilePathCollection.RemoveRange(0, CurrentImageFilePathIndex);
                }
            }
            // An empty array results when the folder holds no matching files.
            return FilePathCollection.ToArray();
        }
    }
}

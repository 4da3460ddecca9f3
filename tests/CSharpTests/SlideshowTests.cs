/*
 * Drives the slideshow form Form1 without its dialogs, by writing its private fields and calling
 * its private handlers through reflection. Start writes blank .jpg files of the given widths into
 * a fresh temp folder, sets selectedFiles and selectedPath, then calls SetImage. The tests then
 * check the PictureBox image, selectedFileIndex and zoomFactor. Test parallelization is turned off
 * for the whole assembly.
 */
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class SlideshowTests
{
    /// <summary>
    /// These flags reach private instance members only; the static Main needs its own flags.
    /// </summary>
    const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;

    static object Field(object o, string name) { return o.GetType().GetField(name, Private).GetValue(o); }
    /// <summary>
    /// Handlers take (sender, EventArgs), and the form itself is passed as the sender.
    /// </summary>
    static void Call(object o, string name) { o.GetType().GetMethod(name, Private).Invoke(o, new object[] { o, EventArgs.Empty }); }

    /// <summary>The slideshow on a new folder of .jpg files, one a width, as menuItem1_Click leaves it
    /// once the folder is picked.</summary>
    static ImageViewer.Form1 Start(params int[] widths)
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(folder);
        for (int i = 0; i < widths.Length; i++)
        {
            // The height is fixed at 40, so the width alone tells the pictures apart.
            using (var bmp = new Bitmap(widths[i], 40)) bmp.Save(Path.Combine(folder, i + ".jpg"), System.Drawing.Imaging.ImageFormat.Jpeg);
        }
        var form = new ImageViewer.Form1();
        typeof(ImageViewer.Form1).GetField("selectedFiles", Private).SetValue(form, Directory.GetFiles(folder, "*.jpg"));
        typeof(ImageViewer.Form1).GetField("selectedPath", Private).SetValue(form, folder);
        typeof(ImageViewer.Form1).GetMethod("SetImage", Private).Invoke(form, null);
        return form;
    }

    static int ShownWidth(ImageViewer.Form1 form) { return ((PictureBox)Field(form, "pictureBox1")).Image.Width; }

    static int FileWidth(ImageViewer.Form1 form, int index)
    {
        // The width is read from the same selectedFiles entry the form uses, so the check does not
        // depend on the order Directory.GetFiles returned.
        using (var img = Image.FromFile(((string[])Field(form, "selectedFiles"))[index])) return img.Width;
    }

    [Fact]
    public void PickingAFolderShowsItsFirstPictureAtOnce()
    {
        using (var form = Start(30, 50))
        {
            Assert.Equal(FileWidth(form, 0), ShownWidth(form));
            // After file 0 is shown, the index already points at the next file, 1.
            Assert.Equal(1, Field(form, "selectedFileIndex"));
            // The folder dialog needs a single-thread apartment.
            Assert.NotNull(typeof(ImageViewer.Form1).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).GetCustomAttribute<STAThreadAttribute>());
        }
    }

    [Fact]
    public void Timer1MovesToTheNextPictureAndStopsAtTheLast()
    {
        using (var form = Start(30, 50))
        {
            typeof(ImageViewer.Form1).GetField("zoomFactor", Private).SetValue(form, 1.5f);
            Image first = ((PictureBox)Field(form, "pictureBox1")).Image;
            Call(form, "timer1_Tick");
            Assert.Equal(FileWidth(form, 1), ShownWidth(form));
            // System.Drawing throws ArgumentException when a disposed Image is read, so this shows
            // the previous picture was released.
            Assert.Throws<ArgumentException>(() => first.Width);
            Assert.Equal(1.0f, Field(form, "zoomFactor"));
            // At the last file the tick keeps showing it, while the index moves past the end to 2.
            Call(form, "timer1_Tick");
            Assert.Equal(FileWidth(form, 1), ShownWidth(form));
            Assert.Equal(2, Field(form, "selectedFileIndex"));
        }
    }

    [Fact]
    public void Timer2GrowsTheZoomUntilTimer3ReversesIt()
    {
        using (var form = Start(30))
        {
            form.Show();
            for (int i = 0; i < 100; i++) Call(form, "timer2_Tick");
            float grown = (float)Field(form, "zoomFactor");
            Assert.InRange(grown, 1.2f, 1.25f);
            // timer3_Tick reverses the direction, so the next 100 ticks shrink the zoom back to
            // about 1.
            Call(form, "timer3_Tick");
            for (int i = 0; i < 100; i++) Call(form, "timer2_Tick");
            Assert.InRange((float)Field(form, "zoomFactor"), 0.999f, 1.001f);
        }
    }
}

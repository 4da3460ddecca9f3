/*
 * Checks StaticFunction's helpers: the order of a folder's listing, file-size text, index wrapping
 * and the luminance histogram. Only GetFileNames touches the disk, through a temp folder.
 */
using System.IO;
using System.Linq;
using ImageViewer;
using Xunit;

// StaticFunction serves the WPF viewer; these rules need no WPF.
public class StaticFunctionTests
{
    [Fact]
    public void GetFileNamesPutsTheChosenFileFirstAndDropsCaseDuplicates()
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(folder);
        // Only the .PNG files come back, starting with the chosen b.PNG and wrapping round to
        // a.PNG. c.PNG and C.PNG count as one file, and either spelling may be the one kept.
        foreach (string name in new[] { "a.PNG", "b.PNG", "c.PNG", "C.PNG", "notes.TXT" })
        {
            File.WriteAllText(Path.Combine(folder, name), "");
        }

        string[] names = StaticFunction.GetFileNames(Path.Combine(folder, "b.PNG")).Select(Path.GetFileName).ToArray();

        Assert.Equal(new[] { "b.PNG", "c.PNG", "a.PNG" }, names.Select(n => n == "C.PNG" ? "c.PNG" : n));
    }

    /// <summary>
    /// 1023 stays in bytes, and each 1024-fold step moves one unit up, from KB to TB.
    /// </summary>
    [Theory]
    [InlineData(1023d, "1023 Byte")]
    [InlineData(1024d, "1 KB")]
    [InlineData(1048576d, "1 MB")]
    [InlineData(1073741824d, "1 GB")]
    [InlineData(1099511627776d, "1 TB")]
    public void GetFileSizeChangesUnitAtEach1024(double size, string text)
    {
        Assert.Equal(text, StaticFunction.GetFileSize(size));
    }

    [Fact]
    public void GetWrappedIndexJoinsBothEnds()
    {
        // -1 wraps to the last index, 2, and 3 wraps to 0.
        Assert.Equal(2, StaticFunction.GetWrappedIndex(-1, 3));
        Assert.Equal(0, StaticFunction.GetWrappedIndex(3, 3));
        Assert.Equal(1, StaticFunction.GetWrappedIndex(1, 3));
    }

    [Fact]
    public void HistogramCountsLuminanceAndScalesToTheHighestBin()
    {
        // BGRA: black, white, white, pure red (luminance 299 * 255 / 1000 = 76).
        byte[] pixels = { 0, 0, 0, 255, 255, 255, 255, 255, 255, 255, 255, 255, 0, 0, 255, 255 };
        int[] histogram = StaticFunction.GetHistogram(pixels);
        Assert.Equal(1, histogram[0]);
        Assert.Equal(2, histogram[255]);
        Assert.Equal(1, histogram[76]);
        Assert.Equal(4, histogram.Sum());

        // Heights scale so the fullest bin (2 at 255) gets 100. Bin 0, holding 1, gets 1 * 100 / 2
        // = 50, and an empty bin gets 0.
        int[] heights = StaticFunction.GetHistogramHeights(histogram, 100);
        Assert.Equal(100, heights[255]);
        Assert.Equal(50, heights[0]);
        Assert.Equal(0, heights[1]);
    }
}

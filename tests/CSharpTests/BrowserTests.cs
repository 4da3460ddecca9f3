/*
 * Tests the favourite-folder and favourite-image writers, the tag vault, TagEncrypter and
 * NaturalComparer through their public methods, using the files those classes keep under the
 * relative path logs/. The constructor makes a fresh temp folder holding logs/ and makes it the
 * working folder, and Dispose puts the previous one back. Because xUnit builds a new instance for
 * each test, each test starts with no stored files. A static AssemblyResolve hook answers requests
 * for PresentationFramework with an assembly built in memory, and Folder() makes Folders objects
 * without running their constructor.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Reflection.Emit;
using System.Runtime.Serialization;
using ImageViewer;
using Xunit;

// The browser's rules that need no WPF, each run in a new working folder holding logs/.
public class BrowserTests : IDisposable
{
    /// <summary>
    /// Field initializers run before the constructor body, so this holds the working folder from
    /// before the change, and Dispose can restore it.
    /// </summary>
    private readonly string previousFolder = Environment.CurrentDirectory;

    public BrowserTests()
    {
        // GetRandomFileName gives each test its own folder, so stored files from one test are not
        // seen by another.
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(Path.Combine(folder, "logs"));
        Environment.CurrentDirectory = folder;
    }

    public void Dispose()
    {
        Environment.CurrentDirectory = previousFolder;
    }

    /// <summary>
    /// The cases cover a tab, spaces, non-ASCII text ending in CR LF, and the empty string.
    /// </summary>
    [Theory]
    [InlineData("Default")]
    [InlineData("with\ttab and space")]
    [InlineData("C:\\Bilder\\Überraschung 猫\r\n")]
    [InlineData("")]
    public void TagEncrypterRoundTripsWithoutTabsOrLineBreaks(string text)
    {
        var encrypter = new TagEncrypter();
        string crypted = encrypter.Crypt(text);
        // Crypted fields are joined with tabs in the favourite entries, so a tab or line break
        // inside one would split a field.
        Assert.DoesNotContain('\t', crypted);
        Assert.DoesNotContain('\n', crypted);
        Assert.DoesNotContain('\r', crypted);
        Assert.Equal(text, encrypter.Decrypt(crypted));
    }

    [Fact]
    public void NaturalComparerOrdersDigitRunsByValue()
    {
        // Digit runs compare by value, so img10 comes after IMG2. Letter case does not decide the
        // order, since an ordinal comparison would put IMG2 before a.jpg.
        var names = new List<string> { "img10.jpg", "IMG2.jpg", "img1.jpg", "a.jpg", "img02b.jpg", "img2a.jpg" };
        names.Sort(new NaturalComparer());
        Assert.Equal(new[] { "a.jpg", "img1.jpg", "IMG2.jpg", "img2a.jpg", "img02b.jpg", "img10.jpg" }, names);
    }

    [Fact]
    public void FavouriteFoldersFileStartsWithDefaultAndRoundTrips()
    {
        var writer = new FavouriteFolderWriter();
        // After initialize the file holds one folder, Default, with no entries.
        writer.initialize();
        Assert.Equal(new[] { "Default" }, writer.readFolder().Single());

        writer.createFolder("Holidays");
        List<List<string>> folders = writer.readFolder();
        Assert.Equal(new[] { "Default", "Holidays" }, folders.Select(f => f[0]));

        var encrypter = new TagEncrypter();
        // An entry is three crypted fields joined by tabs: a name, a folder path and an image
        // path.
        folders[1].Add(encrypter.Crypt("Beach") + "\t" + encrypter.Crypt("/pictures/beach") + "\t" + encrypter.Crypt("/pictures/beach/1.jpg"));
        writer.writeListToFile(folders);
        List<List<string>> read = writer.readFolder();
        Assert.Equal(folders, read);
        // Only the full stored path matches; its parent /pictures does not count as an existing
        // subfolder.
        Assert.True(writer.checkSubFolderExists(read, "/pictures/beach"));
        Assert.False(writer.checkSubFolderExists(read, "/pictures"));
    }

    [Fact]
    public void TagVaultAddsReadsExcludesAndLooksUpTags()
    {
        var vault = new TagVault();
        List<TagClass> tags = vault.readVault();
        vault.addTags(tags, "/pictures/beach", new[] { "sea", "Summer" });
        vault.addTags(tags, "/pictures/cat.jpg", new[] { "summer" });
        vault.writeVault(tags);

        tags = vault.readVault();
        Assert.Equal(new[] { "sea", "Summer" }, vault.getTagsOfPath(tags, "/pictures/beach"));
        // 'Summer' and 'summer' form one tag that keeps its first spelling, and the lookup trims
        // and ignores case, so ' SUMMER ' finds both paths.
        Assert.Equal(new[] { "/pictures/beach", "/pictures/cat.jpg" }, vault.findTag(tags, " SUMMER ").Paths);

        // excludePaths drops the path from every tag, and a tag left with no paths disappears, so
        // findTag returns null for 'sea'.
        vault.writeVault(vault.excludePaths(tags, new List<string> { "/pictures/beach" }));
        tags = vault.readVault();
        Assert.Null(vault.findTag(tags, "sea"));
        Assert.Equal(new[] { "/pictures/cat.jpg" }, vault.findTag(tags, "summer").Paths);
        // The vault file is tab-separated, and no path text appears in plain form.
        Assert.Contains("\t", File.ReadAllText("logs/tagVault.txt"));
        Assert.DoesNotContain("cat", File.ReadAllText("logs/tagVault.txt"));
    }

    // Mono has no WPF: an empty Image in a PresentationFramework made here lets Folders and ImageSet
    // load, and a Folders is made without its constructor, which builds a WPF image.
    static readonly Lazy<Assembly> Wpf = new Lazy<Assembly>(() =>
    {
        // Only an empty public type named System.Windows.Controls.Image is defined. Lazy builds
        // the assembly once, on the first resolve request.
        AssemblyBuilder wpf = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run);
        wpf.DefineDynamicModule("PresentationFramework").DefineType("System.Windows.Controls.Image", TypeAttributes.Public).CreateType();
        return wpf;
    });

    static BrowserTests()
    {
        // For any other assembly the handler returns null, and the runtime's normal load failure
        // follows.
        AppDomain.CurrentDomain.AssemblyResolve += (sender, e) => e.Name.StartsWith("PresentationFramework,") ? Wpf.Value : null;
    }

    static Folders Folder(string name)
    {
        // GetUninitializedObject skips every constructor and field initializer, so FolderName is
        // the only member set.
        var folder = (Folders)FormatterServices.GetUninitializedObject(typeof(Folders));
        folder.FolderName = name;
        return folder;
    }

    [Fact]
    public void RemovingAFavouriteFolderKeepsTheCallersListAndMovesEntriesIntoDefault()
    {
        var writer = new FavouriteFolderWriter();
        writer.createFolder("Holidays");
        writer.createFolder("Cats");
        List<List<string>> folders = writer.readFolder();
        folders[1].Add("beach");
        // Removing Holidays moves its entry 'beach' into Default, edits the caller's list in
        // place, and writes the result to the file.
        writer.removeFolderFromList(folders, Folder("Holidays"), false);
        Assert.Equal(new[] { new List<string> { "Default", "beach" }, new List<string> { "Cats" } }, folders);
        Assert.Equal(folders, writer.readFolder());

        // Default cannot be removed; the stored folders stay as they were.
        writer.removeFolderFromList(folders, Folder("Default"), false);
        Assert.Equal(new[] { new List<string> { "Default", "beach" }, new List<string> { "Cats" } }, writer.readFolder());
        // With true as the last argument, Cats is still removed from the caller's list.
        writer.removeFolderFromList(folders, Folder("Cats"), true);
        Assert.Equal(new[] { new List<string> { "Default", "beach" } }, folders);
    }

    [Fact]
    public void RemovingAFavouriteImageFolderKeepsTheCallersListAndMovesImagesIntoDefault()
    {
        var writer = new FavouriteImageWriter();
        writer.createFolder("Holidays");
        List<List<object>> folders = writer.readFolder();
        writer.addImagesToFolder(folders, "Holidays", new ViewModel.ImageSet { ImagePath = "/pictures/beach.jpg" });
        // The ImageSet from Holidays moves into Default in the stored file, while the caller's
        // list keeps only Default.
        writer.removeFolderFromList(folders, Folder("Holidays"), false);
        Assert.Equal(new[] { "Default" }, folders.Select(f => f[0]));
        Assert.Equal("/pictures/beach.jpg", writer.getFolderFromList(writer.readFolder(), "Default").Single().ImagePath);

        writer.removeFolderFromList(folders, Folder("Default"), false);
        Assert.Equal("/pictures/beach.jpg", writer.getFolderFromList(writer.readFolder(), "Default").Single().ImagePath);
    }
}

using System;
using BaseReaderPluginInterfaces;

// Does the host's part for the ImageViewer plug-in: loads it by type, lists what it offers, then
// opens, selects and closes the file given as an absolute path.
class Program
{
    static void Main(string[] args)
    {
        var plugin = (IBaseReaderPlugin)Activator.CreateInstance(Type.GetType("ImageViewer.ImageViewer, ImageViewerPlugin", true));
        Console.WriteLine(plugin.Name + ": " + plugin.Description);
        Console.WriteLine(String.Join(" ", plugin.SupportedExtensions));
        IBaseReaderItem item = plugin.OpenFile(args[0]);
        Console.WriteLine("opened: " + ((GenericBaseReaderItem)item).ViewItem);
        plugin.OnFileSelected(item);
        plugin.OnFileClosed(item);
    }
}

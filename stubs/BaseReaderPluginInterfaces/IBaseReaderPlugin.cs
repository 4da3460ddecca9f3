// Stand-in for the reader program's plug-in interfaces: only what the ImageViewer plug-in uses.
using System;

namespace BaseReaderPluginInterfaces
{
    /// <summary>A plug-in that opens the files whose extensions it lists.</summary>
    public interface IBaseReaderPlugin
    {
        String[] SupportedExtensions { get; }
        String Name { get; }
        String Description { get; }
        IBaseReaderItem OpenFile(String _FilePath);
        void OnFileSelected(IBaseReaderItem _SelectedItem);
        void OnFileClosed(IBaseReaderItem _SelectedItem);
    }

    /// <summary>An opened file, as the host keeps it.</summary>
    public interface IBaseReaderItem
    {
    }

    /// <summary>An opened file whose view the host shows.</summary>
    public class GenericBaseReaderItem : IBaseReaderItem
    {
        public Object ViewItem { get; set; }
    }
}

using System.Collections.Generic;

namespace ImageViewer
{
    /// <summary>
    /// A tag of the tag vault: its name and the paths of the folders and images that carry it.
    /// </summary>
    public class TagClass
    {
        public string TagName { get; set; }
        public List<string> Paths { get; set; }

        public TagClass()
        {
            Paths = new List<string>();
        }
    }
}

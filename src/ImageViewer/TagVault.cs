using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace ImageViewer
{
    /// <summary>
    /// The tag vault, logs/tagVault.txt: a line a tag, holding its name and then its paths, each
    /// encoded with TagEncrypter like the favourites files, separated by tabs.
    /// </summary>
    class TagVault
    {
        private TagEncrypter tEncrypter = new TagEncrypter();

        public List<TagClass> readVault()
        {
            List<TagClass> tags = new List<TagClass>();
            if (!File.Exists(@"logs/tagVault.txt"))
            {
                return tags;
            }
            foreach (string line in File.ReadAllLines(@"logs/tagVault.txt").Where(l => l.Length > 0))
            {
                List<string> tokens = line.Split('\t').Select(tEncrypter.Decrypt).ToList();
                tags.Add(new TagClass { TagName = tokens[0], Paths = tokens.Skip(1).ToList() });
            }
            return tags;
        }

        /// <summary>
        /// Writes every tag that still has a path.
        /// </summary>
        public void writeVault(List<TagClass> tags)
        {
            File.WriteAllLines(@"logs/tagVault.txt", tags.Where(t => t.Paths.Count > 0)
                .Select(t => string.Join("\t", new[] { t.TagName }.Concat(t.Paths).Select(tEncrypter.Crypt))));
        }

        /// <summary>
        /// Takes the paths off every tag.
        /// </summary>
        public List<TagClass> excludePaths(List<TagClass> tags, List<string> paths)
        {
            foreach (TagClass tag in tags)
            {
                tag.Paths.RemoveAll(p => paths.Contains(p, StringComparer.CurrentCultureIgnoreCase));
            }
            return tags.Where(t => t.Paths.Count > 0).ToList();
        }

        /// <summary>
        /// Puts the path under each tag name, adding the tags that are new.
        /// </summary>
        public void addTags(List<TagClass> tags, string path, IEnumerable<string> tagNames)
        {
            foreach (string tagName in tagNames)
            {
                TagClass tag = findTag(tags, tagName);
                if (tag == null)
                {
                    tag = new TagClass { TagName = tagName };
                    tags.Add(tag);
                }
                if (!tag.Paths.Contains(path, StringComparer.CurrentCultureIgnoreCase))
                {
                    tag.Paths.Add(path);
                }
            }
        }

        public TagClass findTag(List<TagClass> tags, string tagName)
        {
            return tags.FirstOrDefault(t => string.Equals(t.TagName, tagName.Trim(), StringComparison.CurrentCultureIgnoreCase));
        }

        public List<string> getTagsOfPath(List<TagClass> tags, string path)
        {
            return tags.Where(t => t.Paths.Contains(path, StringComparer.CurrentCultureIgnoreCase)).Select(t => t.TagName).ToList();
        }
    }
}

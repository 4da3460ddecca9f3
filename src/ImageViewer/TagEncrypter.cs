using System;
using System.Text;

namespace ImageViewer
{
    /// <summary>
    /// Encodes the names and paths kept in the logs files, so that a reader of the file can't read
    /// them at a glance. The result holds no tab and no line break, which the files split on.
    /// </summary>
    class TagEncrypter
    {
        public string Crypt(string text)
        {
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(text));
        }

        public string Decrypt(string text)
        {
            return Encoding.UTF8.GetString(Convert.FromBase64String(text));
        }
    }
}

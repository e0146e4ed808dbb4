// Replacement for Magick.NET's MagickImage (the served package aborts Mono once System.Drawing is loaded). Only the
// members the program calls: the constructor reads the image through System.Drawing and fails as the original
// does when the file is not a readable image; Dispose holds nothing to free.
using System.Drawing;

namespace ImageMagick
{
    public class MagickImage : System.IDisposable
    {
        public MagickImage(string fileName)
        {
            using (Image.FromFile(fileName)) { }
        }

        public void Dispose() { }
    }
}

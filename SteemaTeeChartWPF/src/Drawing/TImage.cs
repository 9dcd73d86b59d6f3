/*
 * Keeps one WPF bitmap in a readonly field that every constructor except the parameterless one
 * sets, and that the size properties, GetBitmap and ToBase64String all read. The parameterless
 * constructor leaves that field null, so those members need an image-loading constructor first.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Media.Imaging;
using IImage = Steema.TeeChart.Drawing.IImage;

namespace Steema.TeeChart.WPF.Drawing
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Browsable(false)]
    public class TImage : IImage
    {
        private readonly BitmapSource _bitmap;

        public TImage()
        {
        }

        public TImage(byte[] byteStream)
        {
            MemoryStream ms = new(byteStream);
            _bitmap = BitmapFrame.Create(ms);
        }

        public TImage(Stream stream)
        {
            _bitmap=BitmapFrame.Create(stream);
        }

        public TImage(string filename)
        {
            // The path becomes a Uri, so it must be absolute; the Uri constructor rejects relative
            // strings.
            _bitmap =new BitmapImage(new Uri(filename));
        }

        public TImage(BitmapSource bitmap)
        {
            _bitmap = bitmap;
        }
        
        #region IImage
        public int Height => _bitmap.PixelHeight;

        /// <summary>
        /// Always reports 32-bit ARGB, whatever format the loaded bitmap has.
        /// </summary>
        public Steema.TeeChart.Drawing.PixelFormat PixelFormat => Steema.TeeChart.Drawing.PixelFormat.Format32bppArgb;

        public Steema.TeeChart.Drawing.ImageFormat RawFormat => null;

        public int Width => _bitmap.PixelWidth;

        public void Dispose()
        {
            
        }

        public BitmapSource GetBitmap()
        {
            return _bitmap;
        }

        public System.Drawing.Color GetPixel(int x, int z)
        {
            return System.Drawing.Color.Empty;
        }

        public void Save(Stream imageStream, object jpeg)
        {
        }

        public static TImage FromFile(string fileName)
        {
            return new TImage(fileName);
        }

        #endregion

        /// <summary>
        /// Ignores this instance's bitmap: it decodes the text and returns a separate TImage.
        /// </summary>
        public TImage FromBase64String(string s)
        {
            var bytes = Convert.FromBase64String(s);
            return new TImage(bytes);
        }

        /// <summary>
        /// Callers holding an IImage reach the same decoding through this forwarder.
        /// </summary>
        IImage IImage.FromBase64String(string s)
        {
            return FromBase64String(s);
        }

        public string ToBase64String()
        {
            string result;
            using (MemoryStream ms = new())
            {
                PngBitmapEncoder enc = new();

                // Wrapping the source as one frame gives a single-frame PNG.
                enc.Frames.Add(BitmapFrame.Create(_bitmap));
                enc.Save(ms);
                ms.Position = 0;
                // ToArray copies the whole buffer regardless of Position.
                result = Convert.ToBase64String(ms.ToArray());                
            }
            return result;
        }
    }
}

/*
 * Image helpers over file paths, byte arrays and streams. They read a file as base64, load a file
 * into a detached Bitmap, encode a file as JPEG bytes with the shorter side capped, and turn bytes
 * or streams back into images. stringPathToImage chains codificarImagenTobyte into resizeImage.
 * Error handling differs per method: two show a MessageBox, codificarImagenTobyte stays silent,
 * and the stream-based ones let exceptions propagate.
 */
using VALRABEX.ActiveXProjects;
using System;
using System.IO;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;

namespace VALRABEX.ActiveXProjects.Utilities
{
    public class utiImage
    {
        /// <summary>
        /// Returns the whole file as base64 text. A null or empty path or a missing file gives an
        /// empty string. A failed read returns null after the finally block closes the stream. Any
        /// other exception is shown in a MessageBox and gives an empty string. FileShare.ReadWrite
        /// lets the file be read while another process holds it open for writing.
        /// </summary>
        public string codificarImagenTobase64Binary(string sPathArchivo)
        {
            string sResult = "";
            try
            {
                if (!String.IsNullOrEmpty(sPathArchivo))
                {
                    FileStream fs = null;
                    if (File.Exists(sPathArchivo))
                    {
                        //Guardo el archivo en un stream de bytes
                        fs = new FileStream(sPathArchivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                        BinaryReader br = new BinaryReader(fs);
                        byte[] imagenAGuardar = new byte[fs.Length];
                        try
                        {
                            br.Read(imagenAGuardar, 0, imagenAGuardar.Length);
                            sResult = Convert.ToBase64String(imagenAGuardar);
                        }
                        catch
                        {
                            return null;
                        }
                        finally
                        {
                            fs.Close();
                            fs = null;
                            br = null;
                            imagenAGuardar = null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return sResult;
        }

        /// <summary>
        /// Returns a Bitmap copied from the decoded image, so the result stays usable after finally
        /// closes the stream; an Image from Image.FromStream would otherwise need its stream kept
        /// open. A null or empty path or a missing file gives null, and a decode error also gives
        /// null after a MessageBox.
        /// </summary>
        public Image GetImageFromStream(string sPathArchivo)
        {
            FileStream fs = null;
            Image ImagenResult = null;
            try
            {
                if (!String.IsNullOrEmpty(sPathArchivo))
                {
                    if (File.Exists(sPathArchivo))
                    {
                        fs = new FileStream(sPathArchivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                        using (Image loaded = System.Drawing.Image.FromStream(fs))
                        {
                            ImagenResult = new Bitmap(loaded);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                ImagenResult = null;
            }
            finally
            {
                if (fs != null) fs.Close();
                fs = null;
            }
            return ImagenResult;
        }

        /// <summary>
        /// Loads the file, scales it so the shorter side equals MaxSideSize only when it is larger,
        /// and returns JPEG bytes. Example: 1600x1200 with 80 gives scale 80/1200 and size 107x80,
        /// while a 60x40 image keeps its size. A null or empty path gives null. All exceptions are
        /// swallowed, and the method returns whatever image_byte holds, which is null if the
        /// failure came before the buffer was filled.
        /// </summary>
        public byte[] codificarImagenTobyte(string sPathFile, int MaxSideSize)
        {
            byte[] image_byte = null;
            try
            {
                if (!String.IsNullOrEmpty(sPathFile))
                {
                    Bitmap bitImage = new Bitmap(sPathFile);
                    int intWidth = bitImage.Width;
                    int intHeight = bitImage.Height;
                    int intNewWidth, intNewHeight, intSmallSide;
                    intSmallSide = (intWidth < intHeight ? intWidth : intHeight);

                    if (intSmallSide > MaxSideSize)
                    {
                        Double dblScale = Convert.ToDouble(MaxSideSize) / Convert.ToDouble(intSmallSide);
                        intNewWidth = Convert.ToInt32(dblScale * intWidth);
                        intNewHeight = Convert.ToInt32(dblScale * intHeight);
                    }
                    else
                    {
                        /* Evita el pixelado de las
                         * imagenes por escalamiento*/
                        intNewWidth = intWidth;
                        intNewHeight = intHeight;
                    }

                    Size ThumbnailSize = new Size(intNewWidth, intNewHeight);
                    MemoryStream mem = new MemoryStream();
                    bitImage = new Bitmap(bitImage, ThumbnailSize);
                    bitImage.Save(mem, ImageFormat.Jpeg);
                    image_byte = new byte[mem.Length];

                    // Rewinds before copying, because Save leaves the position at the end of the
                    // stream.
                    mem.Position = 0;
                    mem.Read(image_byte, 0, Convert.ToInt32(mem.Length));
                    BinaryReader brs = new BinaryReader(mem);
                    try
                    {
                        brs.Read(image_byte, 0, image_byte.Length);
                    }
                    catch
                    {
                        return null;
                    }
                    finally
                    {
                        mem.Close();
                        mem = null;
                        brs = null;
                    }
                    mem.Close();
                    mem.Dispose();
                }
            }
            catch
            {
            }

            return image_byte;
        }

        /// <summary>
        /// The MemoryStream is left open because an Image from Image.FromStream needs its stream
        /// for its whole lifetime. A null array makes the MemoryStream constructor throw
        /// ArgumentNullException.
        /// </summary>
        public Image byteArrayToImage(byte[] byteArrayIn)
        {
            MemoryStream ms = new MemoryStream(byteArrayIn);
            return Image.FromStream(ms);
        }

        /// <summary>
        /// If encoding fails, the null array makes the MemoryStream constructor throw before
        /// resizeImage runs.
        /// </summary>
        public Image stringPathToImage(string strPathFile, int MaxSideSize)
        {
            MemoryStream ms = new MemoryStream(this.codificarImagenTobyte(strPathFile, MaxSideSize));
            return this.resizeImage(ms, MaxSideSize);
        }

        /// <summary>
        /// Unlike codificarImagenTobyte, this always scales so the shorter side equals MaxSideSize,
        /// enlarging small images too: 40x60 with 80 gives scale 2 and size 80x120. The stream must
        /// stay open while returnImage is in use.
        /// </summary>
        public Image resizeImage(System.IO.MemoryStream stream, int MaxSideSize)
        {
            Image returnImage = Image.FromStream(stream);
            Bitmap bit = new Bitmap(returnImage);

            int intWidth = bit.Width;
            int intHeight = bit.Height;
            int intNewWidth, intNewHeight, intSmallSide;
            intSmallSide = (intWidth < intHeight ? intWidth : intHeight);
            Double dblScale = Convert.ToDouble(MaxSideSize) / Convert.ToDouble(intSmallSide);
            intNewWidth = Convert.ToInt32(dblScale * intWidth);
            intNewHeight = Convert.ToInt32(dblScale * intHeight);
            Size ThumbnailSize = new Size(intNewWidth, intNewHeight);
            bit = new Bitmap(returnImage, ThumbnailSize);
            return bit;

        }

    }
}

/*
 * Helpers for vision work: splitting a well ID into row and column numbers, and moving images
 * between files, byte arrays and System.Drawing images. JPEG is the encoding whenever an image is
 * turned into bytes.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;

namespace DeckConfirmation
{
    public class VisionUtilMod
    {
         /// <summary>
         /// Parses IDs like "B12" into row 2 and column 12. Both outputs are zeroed first and any
         /// parse error is swallowed, so a bad ID such as "B" or "Bx" leaves column 0. A letter
         /// outside A to H gives row 0.
         /// </summary>
         public void GetRowColBasedOnWellID(string wellID, ref int row, ref int col)
        {
             row = 0;
             col = 0;
            try
            { 
                row = GetRowBasedOnRowName(wellID.Substring(0, 1));
                col = Convert.ToInt32(wellID.Substring(1));
            }
            catch (Exception)
            {}
        }

      

        public void CopyFile(string sourceFile, string destinationFolder)
        {
            if (System.IO.File.Exists(sourceFile))
            {
            }
        }

        public void ImageConversion(string imagePath, ref byte[] imageByteArray)
        {
            try
            {
                // The using block disposes the loaded image after encoding, so the file is not
                // held open afterward.
                using (Image image = Image.FromFile(imagePath))
                {
                    ImageToByte(image, ref imageByteArray);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        public void ImageToByte(Image newImage, ref byte[] byteArray)
        {
            MemoryStream tempStream;
            try
            {
                // Shrinking the array to empty first means a null image yields an empty array
                // rather than the caller's old contents.
                Array.Resize(ref byteArray, (0));

                if (newImage != null)
                {
                    tempStream = new MemoryStream();
                    newImage.Save(tempStream, ImageFormat.Jpeg);
                    Array.Resize(ref byteArray, System.Convert.ToInt32(tempStream.Length));
                    // Save leaves the stream at its end, so it is rewound before the bytes are
                    // read back.
                    tempStream.Position = 0;
                    tempStream.Read(byteArray, 0, System.Convert.ToInt32(tempStream.Length));
                }
            }
            catch (Exception e)
            {
                throw new Exception(e.Message);
            }
        }

        public void ByteToImage(ref Image newImage, byte[] byteArray)
        {
            MemoryStream tempStream;
            try
            {
                // GetUpperBound(0) is the length minus one, so an array of zero or one byte gives
                // a null image instead of a decode attempt.
                if (byteArray.GetUpperBound(0) > 0)
                {
                    tempStream = new MemoryStream(byteArray);
                    newImage = Image.FromStream(tempStream);
                }
                else
                {
                    newImage = null;
                }
            }
            catch (Exception e)
            {
                newImage = null;
                throw new Exception(e.Message);
            }
        }
        
        public void FileToByte(string fileName, ref byte[] byteArray)
        {
            FileStream fs = System.IO.File.OpenRead(fileName);
            BinaryReader binaryReader = new BinaryReader(fs);
            // Reads the whole file in one call, with the stream length cast to int.
            byteArray = binaryReader.ReadBytes((int)fs.Length);
            binaryReader.Close();
            fs.Close();
        }
        
        public void ByteToFile(ref string fileName, byte[] byteArray)
        {
            try
            {
                // FileMode.Create overwrites any existing file of that name.
                FileStream fs = new FileStream(fileName, FileMode.Create, FileAccess.Write);
                fs.Write(byteArray, 0, byteArray.Length);
                fs.Close();
            }
            catch (Exception)
            {
                throw;
            }
        }

        private int GetRowBasedOnRowName(string rowName)
        {
            int row = 0;

            // The match is case-insensitive, and any name other than A to H returns 0.
            switch (rowName.ToUpper())
            {
                case "A":
                    row = 1;
                    break;
                case "B":
                    row = 2;
                    break;
                case "C":
                    row = 3;
                    break;
                case "D":
                    row = 4;
                    break;
                case "E":
                    row = 5;
                    break;
                case "F":
                    row = 6;
                    break;
                case "G":
                    row = 7;
                    break;
                case "H":
                    row = 8;
                    break;             
            }

            return row;
        }
    }
}

// Stand-in for the native AxImages component (which is not on this machine): the image, a list of
// pages loaded from and saved to files (see Core.Codec.cs), raising InProgress while it reads or
// writes pixel rows (enter with the number of rows, progress with the rows done, leave).
namespace AxImagesLib
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Runtime.InteropServices;

    public partial class AxImageClass
    {
        internal List<AxPageClass> m_Pages = new List<AxPageClass>();

        /// <summary>Makes the image empty, ready to be loaded.</summary>
        public virtual partial void Internal_Init()
        {
            m_Pages = new List<AxPageClass>();
        }

        /// <summary>Loads every page of the file (bDeferred is not needed: pages are read at once). Each page is named after the file.</summary>
        public virtual partial void LoadFromFile(string FileName, bool bDeferred)
        {
            if (!File.Exists(FileName))
                throw AxPageClass.Error(AxErrors.FacilityFile, AxErrors.FileNotFound);
            byte[] bytes;
            try
            {
                bytes = File.ReadAllBytes(FileName);
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
                throw AxPageClass.Error(AxErrors.FacilityFile, AxErrors.FileNotFound);
            }
            Load(bytes, Path.GetFileName(FileName));
        }

        /// <summary>Loads the pages of a whole image file held in a byte[] (e.g. a BMP file). The pages have no name.</summary>
        public virtual partial void LoadFromMemory(object ImageData)
        {
            byte[] bytes = ImageData as byte[];
            if (bytes == null)
                throw AxPageClass.Error(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            Load(bytes, "");
        }

        private void Load(byte[] bytes, string name)
        {
            m_Pages = new List<AxPageClass>();
            Image image;
            try
            {
                image = Image.FromStream(new MemoryStream(bytes));
            }
            catch (Exception)
            {
                throw AxPageClass.Error(AxErrors.FacilityFile, AxErrors.UnknownFileFormat);
            }
            using (image)
            {
                FrameDimension dimension;
                int count = PageCodec.FrameCount(image, out dimension), total = 0;
                for (int i = 0; i < count; i++)
                {
                    if (count > 1)
                        image.SelectActiveFrame(dimension, i);
                    total += image.Height;
                }
                ReportProgress(1, total);
                try
                {
                    m_Pages = PageCodec.Decode(image, PageCodec.IsTiff(bytes) ? PageCodec.ReadTiffPages(bytes) : null, name, new RowProgress { Image = this });
                    // System.Drawing gives a BMP 96 DPI whatever its header says: the header's pixels per metre count.
                    if (bytes.Length >= 46 && bytes[0] == 'B' && bytes[1] == 'M' && BitConverter.ToInt32(bytes, 14) >= 40
                        && BitConverter.ToInt32(bytes, 38) > 0 && BitConverter.ToInt32(bytes, 42) > 0)
                        foreach (AxPageClass p in m_Pages)
                        {
                            p.m_XDpi = (int)Math.Round(BitConverter.ToInt32(bytes, 38) * 0.0254);
                            p.m_YDpi = (int)Math.Round(BitConverter.ToInt32(bytes, 42) * 0.0254);
                        }
                }
                catch (Exception e) when (!(e is COMException))
                {
                    throw AxPageClass.Error(AxErrors.FacilityFile, AxErrors.UnknownFileFormat);
                }
                finally
                {
                    ReportProgress(3, total);
                }
            }
        }

        /// <summary>
        /// Writes the image to a file of the type its extension names: TIFF holds every page; BMP,
        /// PNG, JPEG and GIF hold one picture, the first page. Action Overwrite (the programs'
        /// AXC_CD_NEWFILE and CD_CREATE_ALWAYS) replaces an existing file; Skip leaves an existing
        /// file as it is and writes nothing.
        /// </summary>
        public virtual partial void Save(string FileName, AXC_CreationDisposition Action)
        {
            if (Action == AXC_CreationDisposition.AXI_CreationDisposition_Skip && File.Exists(FileName))
                return;
            if (m_Pages.Count == 0)
                throw AxPageClass.Error(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            string ext = Path.GetExtension(FileName).ToLowerInvariant();
            bool tiff = ext == ".tif" || ext == ".tiff";
            ImageFormat format = ext == ".bmp" || ext == ".dib" ? ImageFormat.Bmp : ext == ".png" ? ImageFormat.Png
                : ext == ".jpg" || ext == ".jpeg" || ext == ".jpe" || ext == ".jfif" ? ImageFormat.Jpeg : ext == ".gif" ? ImageFormat.Gif : null;
            if (format == null && !tiff)
                throw AxPageClass.Error(AxErrors.FacilityFile, AxErrors.UnknownFileFormat);
            List<AxPageClass> pages = tiff ? m_Pages : m_Pages.GetRange(0, 1);
            int total = 0;
            foreach (AxPageClass p in pages)
                total += p.m_Height;
            ReportProgress(1, total);
            try
            {
                MemoryStream file = new MemoryStream();
                RowProgress progress = new RowProgress { Image = this };
                if (tiff)
                    PageCodec.WriteTiff(file, pages, progress);
                else
                    using (Bitmap bitmap = PageCodec.ToBitmap(pages[0], format == ImageFormat.Jpeg, progress))
                        bitmap.Save(file, format);
                File.WriteAllBytes(FileName, file.ToArray());
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException || e is ExternalException || e is NotSupportedException)
            {
                throw AxPageClass.Error(AxErrors.FacilityFile, AxErrors.WriteFailed);
            }
            finally
            {
                ReportProgress(3, total);
            }
        }

        /// <summary>Inserts a copy of the page before Index; -1 appends.</summary>
        public virtual partial void InsertPageCopy(AxPage pAxPage, int Index)
        {
            AxPageClass page = (AxPageClass)pAxPage;
            if (Index < -1 || Index > m_Pages.Count)
                throw page.Fail(AxErrors.FacilityImaging, AxErrors.IndexOutOfRange);
            AxPageClass copy = page.CopyRect(0, 0, page.m_Width, page.m_Height);
            if (Index == -1)
                m_Pages.Add(copy);
            else
                m_Pages.Insert(Index, copy);
        }

        /// <summary>Takes the page at Index out of the image and hands it to the caller.</summary>
        public virtual partial void RemovePage(out AxPage ppAxPage, int Index)
        {
            if (Index < 0 || Index >= m_Pages.Count)
                throw AxPageClass.Error(AxErrors.FacilityImaging, AxErrors.IndexOutOfRange);
            ppAxPage = m_Pages[Index];
            m_Pages.RemoveAt(Index);
        }

        public virtual partial int PagesCount { get { return m_Pages.Count; } }

        /// <summary>The page at Index itself (changes to it change the image).</summary>
        public virtual partial AxPage get_Page(int Index)
        {
            if (Index < 0 || Index >= m_Pages.Count)
                throw AxPageClass.Error(AxErrors.FacilityImaging, AxErrors.IndexOutOfRange);
            return m_Pages[Index];
        }
    }
}

// Stand-in for GDBEngineLib, the type library of the GIS engine's COM server, which is not to be had.
// It is no engine and no renderer: a database is a text file NAME.gdb with one layout a line,
// "name;width;height" in cm, and a painter draws a 1 cm grid on white for the region it is given.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;

namespace GDBEngineLib
{
    public enum gdbMode { gdbAdmin = 0 }

    public enum GdbGraphMediumTypes { gmtScreen = 0 }

    public enum GDBGetImageTypes { glViewport = 0 }

    public interface IGDBEngine
    {
        GDBGeoDatabase OpenGDB(string name, gdbMode mode, string param1, string param2, string param3);
        void Close();
    }

    public class GDBEngine : IGDBEngine
    {
        /// <summary>Opens the database whose file is name + ".gdb"; throws when it can't be read.</summary>
        public GDBGeoDatabase OpenGDB(string name, gdbMode mode, string param1, string param2, string param3)
        {
            return new GDBGeoDatabase(name + ".gdb");
        }

        public void Close()
        {
        }
    }

    public class GDBEngineClass : GDBEngine
    {
    }

    public interface IGDBGeoDatabase
    {
        GDBLayouts Layouts { get; }
        void Close();
    }

    public class GDBGeoDatabase : IGDBGeoDatabase
    {
        private readonly GDBLayouts layouts = new GDBLayouts();

        internal GDBGeoDatabase(string fileName)
        {
            foreach (string line in File.ReadAllLines(fileName))
            {
                if (line.Trim().Length == 0) continue;
                string[] fields = line.Split(';');
                if (fields.Length != 3) throw new FormatException("Bad layout line in " + fileName + ": " + line);
                layouts.Add(new GDBLayout(fields[0].Trim(),
                    double.Parse(fields[1], CultureInfo.InvariantCulture),
                    double.Parse(fields[2], CultureInfo.InvariantCulture)));
            }
        }

        public GDBLayouts Layouts { get { return layouts; } }

        public void Close()
        {
        }
    }

    public class GDBLayouts : IEnumerable<GDBLayout>
    {
        private readonly List<GDBLayout> items = new List<GDBLayout>();

        internal void Add(GDBLayout layout) { items.Add(layout); }

        public int Count { get { return items.Count; } }

        public GDBLayout this[string name]
        {
            get
            {
                GDBLayout found = items.Find(l => l.Name == name);
                if (found == null) throw new ArgumentException("No layout named " + name);
                return found;
            }
        }

        public IEnumerator<GDBLayout> GetEnumerator() { return items.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public interface IGDBLayout
    {
        string Name { get; }
        double Width { get; }
        double Height { get; }
        IGDBLayoutPainter CreatePainter(GdbGraphMediumTypes medium);
    }

    public class GDBLayout : IGDBLayout
    {
        internal GDBLayout(string name, double width, double height)
        {
            Name = name;
            Width = width;
            Height = height;
        }

        public string Name { get; private set; }

        /// <summary>In cm.</summary>
        public double Width { get; private set; }

        /// <summary>In cm.</summary>
        public double Height { get; private set; }

        public IGDBLayoutPainter CreatePainter(GdbGraphMediumTypes medium)
        {
            return new GDBLayoutPainter(this);
        }
    }

    public interface IGDBLayoutPainter
    {
        int PixelsPerInch { get; set; }
        double Zoom { get; set; }
        void SetPaintRegion(double x1, double y1, double x2, double y2);
        void Paint();
        void GetImage(GDBGetImageTypes type, object fileName);
    }

    internal class GDBLayoutPainter : IGDBLayoutPainter
    {
        private const double CmsInOneInch = 2.54;
        private double dpi = 96;
        private double left, top, right, bottom;
        private Bitmap image;

        internal GDBLayoutPainter(GDBLayout layout)
        {
            SetPaintRegion(0, 0, layout.Width, layout.Height);
        }

        public int PixelsPerInch
        {
            get { return (int)Math.Round(dpi); }
            set { dpi = value; }
        }

        /// <summary>Relative to 96 dpi.</summary>
        public double Zoom
        {
            get { return dpi / 96; }
            set { dpi = value * 96; }
        }

        /// <summary>The region to paint, in cm of the layout.</summary>
        public void SetPaintRegion(double x1, double y1, double x2, double y2)
        {
            left = x1; top = y1; right = x2; bottom = y2;
        }

        /// <summary>
        /// Pixel of a layout coordinate in cm, counted from the layout's origin, so that adjoining
        /// regions painted apart glue to the size of the whole.
        /// </summary>
        private int Pixel(double cm)
        {
            return (int)Math.Round(cm / CmsInOneInch * dpi);
        }

        public void Paint()
        {
            int width = Pixel(right) - Pixel(left), height = Pixel(bottom) - Pixel(top);
            if (image != null) image.Dispose();
            image = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            using (Graphics graphics = Graphics.FromImage(image))
            {
                graphics.Clear(Color.White);
                for (double x = Math.Ceiling(left); x <= right; x++)
                {
                    int px = Math.Min(Pixel(x) - Pixel(left), width - 1);
                    graphics.DrawLine(Pens.Black, px, 0, px, height - 1);
                }
                for (double y = Math.Ceiling(top); y <= bottom; y++)
                {
                    int py = Math.Min(Pixel(y) - Pixel(top), height - 1);
                    graphics.DrawLine(Pens.Black, 0, py, width - 1, py);
                }
            }
        }

        /// <summary>Writes the painted image as a BMP file, through a stream, as GDI+ maps no backslash paths.</summary>
        public void GetImage(GDBGetImageTypes type, object fileName)
        {
            if (image == null) throw new InvalidOperationException("Nothing painted");
            using (FileStream stream = new FileStream(Convert.ToString(fileName), FileMode.Create))
            {
                image.Save(stream, ImageFormat.Bmp);
            }
        }
    }
}

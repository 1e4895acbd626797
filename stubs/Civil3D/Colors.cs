// Stand-in for AutoCAD colours: ACI colour indexes and their RGB values (the standard 256-entry index table,
// worked out from its hue/value layout), and the nearest index of an RGB colour.
using System;

namespace Autodesk.AutoCAD.Colors
{
    public enum ColorMethod { ByLayer = 192, ByBlock = 193, ByColor = 194, ByAci = 195, ByPen = 196, Foreground = 197, None = 200 }

    public sealed class Color
    {
        private Color(ColorMethod method, short index, System.Drawing.Color value) { ColorMethod = method; ColorIndex = index; ColorValue = value; }
        public ColorMethod ColorMethod { get; }
        /// <summary>The index colour; for an RGB colour, the nearest index.</summary>
        public short ColorIndex { get; }
        public System.Drawing.Color ColorValue { get; }
        public byte Red => ColorValue.R;
        public byte Green => ColorValue.G;
        public byte Blue => ColorValue.B;
        public bool IsByAci => ColorMethod == ColorMethod.ByAci;

        public static Color FromColorIndex(ColorMethod colorMethod, short colorIndex) =>
            new Color(colorMethod, colorIndex, colorMethod == ColorMethod.ByAci ? Aci(colorIndex) : System.Drawing.Color.White);
        public static Color FromRgb(byte red, byte green, byte blue) => new Color(ColorMethod.ByColor, Nearest(red, green, blue), System.Drawing.Color.FromArgb(red, green, blue));
        /// <summary>
        /// Only an ACI colour gives its index here; every other method, ByLayer and ByBlock
        /// included, gives the red, green and blue of its ColorValue (white for a colour made by
        /// FromColorIndex without ByAci), unlike AutoCAD, which gives BYLAYER or BYBLOCK for those.
        /// </summary>
        public override string ToString() => IsByAci ? ColorIndex.ToString() : $"{Red},{Green},{Blue}";

        private static readonly int[] Values = { 255, 204, 153, 127, 76 };
        private static readonly int[] Greys = { 51, 91, 132, 173, 214, 255 };

        /// <summary>The RGB value of an index colour: 1-9 the named colours, 10-249 24 hues by 5 values, full and half saturation, 250-255 greys.</summary>
        internal static System.Drawing.Color Aci(int i)
        {
            switch (i)
            {
                case 1: return System.Drawing.Color.FromArgb(255, 0, 0);
                case 2: return System.Drawing.Color.FromArgb(255, 255, 0);
                case 3: return System.Drawing.Color.FromArgb(0, 255, 0);
                case 4: return System.Drawing.Color.FromArgb(0, 255, 255);
                case 5: return System.Drawing.Color.FromArgb(0, 0, 255);
                case 6: return System.Drawing.Color.FromArgb(255, 0, 255);
                case 7: return System.Drawing.Color.FromArgb(255, 255, 255);
                case 8: return System.Drawing.Color.FromArgb(128, 128, 128);
                case 9: return System.Drawing.Color.FromArgb(192, 192, 192);
            }
            if (i >= 250 && i <= 255) return System.Drawing.Color.FromArgb(Greys[i - 250], Greys[i - 250], Greys[i - 250]);
            if (i < 10 || i > 255) return System.Drawing.Color.Black;
            double hue = (i / 10 - 1) * 15, v = Values[(i % 10) / 2], s = i % 2 == 0 ? 1 : 0.5;
            // HSV to RGB.
            double c = v * s, x = c * (1 - Math.Abs(hue / 60 % 2 - 1)), m = v - c, r, g, b;
            if (hue < 60) { r = c; g = x; b = 0; } else if (hue < 120) { r = x; g = c; b = 0; } else if (hue < 180) { r = 0; g = c; b = x; }
            else if (hue < 240) { r = 0; g = x; b = c; } else if (hue < 300) { r = x; g = 0; b = c; } else { r = c; g = 0; b = x; }
            return System.Drawing.Color.FromArgb((int)(r + m), (int)(g + m), (int)(b + m));
        }

        private static short Nearest(int r, int g, int b)
        {
            short best = 1; var bestD = int.MaxValue;
            for (short i = 1; i <= 255; i++)
            {
                var c = Aci(i);
                var d = (c.R - r) * (c.R - r) + (c.G - g) * (c.G - g) + (c.B - b) * (c.B - b);
                if (d < bestD) { bestD = d; best = i; }
            }
            return best;
        }
    }
}

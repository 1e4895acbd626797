// Stand-in for AutoCAD's transient graphics (Autodesk.AutoCAD.GraphicsInterface) and the graphics system's
// manager: the transient manager keeps the drawables it is given, with their mode, until they are erased.
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.GraphicsInterface
{
    /// <summary>Anything that can be drawn; the base of every database object.</summary>
    public abstract class Drawable : RXObject { }

    public enum TransientDrawingMode { DirectTopmost = 2 }

    public class TransientManager
    {
        private readonly List<Drawable> drawables = new List<Drawable>();
        public static TransientManager CurrentTransientManager { get; } = new TransientManager();

        public bool AddTransient(Drawable drawable, TransientDrawingMode mode, int subDrawingMode, IntegerCollection viewportNumbers)
        {
            if (drawables.Contains(drawable)) return false;
            drawables.Add(drawable);
            return true;
        }
        public void UpdateTransient(Drawable drawable, IntegerCollection viewportNumbers) { }
        public bool EraseTransient(Drawable drawable, IntegerCollection viewportNumbers) => drawables.Remove(drawable);
    }
}

namespace Autodesk.AutoCAD.GraphicsSystem
{
    /// <summary>The graphics system of a document: the size of its display, in pixels.</summary>
    public class Manager
    {
        public System.Drawing.Size DisplaySize { get; } = new System.Drawing.Size(1024, 768);
    }
}

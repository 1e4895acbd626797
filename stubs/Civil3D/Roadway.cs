// Stand-in for Civil 3D corridors: baselines along alignments, their regions with the assembly applied, the
// applied subassemblies and their links with corridor codes and calculated points, and the assemblies and
// subassemblies (class name and parameters). What the corridor model computes (links and their points) is stored
// data in the drawing.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.Civil.Roadway.DatabaseServices
{
    public class Corridor : Autodesk.Civil.DatabaseServices.Entity
    {
        [Dwg] internal List<Baseline> baselines = new List<Baseline>();
        internal override string DxfName => "AECC_CORRIDOR";
        public BaselineCollection Baselines => new BaselineCollection(baselines);
    }

    public class BaselineCollection : IEnumerable
    {
        private readonly List<Baseline> items;
        internal BaselineCollection(List<Baseline> list) { items = list; }
        public int Count => items.Count;
        public Baseline this[int index] => items[index];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Baseline
    {
        [Dwg] public ObjectId AlignmentId { get; set; }
        [Dwg] public ObjectId ProfileId { get; set; }
        [Dwg] internal List<BaselineRegion> regions = new List<BaselineRegion>();
        public IEnumerable<BaselineRegion> BaselineRegions => regions;
    }

    public class BaselineRegion
    {
        [Dwg] public ObjectId AssemblyId { get; set; }
        [Dwg] public double StartStation { get; set; }
        [Dwg] public double EndStation { get; set; }
        [Dwg] internal List<AppliedAssembly> applied = new List<AppliedAssembly>();
        public IList<AppliedAssembly> AppliedAssemblies => applied;
    }

    /// <summary>The assembly as applied at one station of a region.</summary>
    public class AppliedAssembly
    {
        [Dwg] public double Station { get; set; }
        [Dwg] internal List<AppliedSubassembly> subassemblies = new List<AppliedSubassembly>();
        public AppliedSubassemblyCollection GetAppliedSubassemblies() => new AppliedSubassemblyCollection(subassemblies);
    }

    public class AppliedSubassemblyCollection : IEnumerable<AppliedSubassembly>
    {
        private readonly List<AppliedSubassembly> items;
        internal AppliedSubassemblyCollection(List<AppliedSubassembly> list) { items = list; }
        public int Count => items.Count;
        public AppliedSubassembly this[int index] => items[index];
        public IEnumerator<AppliedSubassembly> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public partial class AppliedSubassembly
    {
        [Dwg] public ObjectId SubassemblyId { get; set; }
        [Dwg] internal List<CalculatedLink> links = new List<CalculatedLink>();
        public IList<CalculatedLink> Links => links;
    }

    /// <summary>A link of an applied subassembly: its codes and its points (station, offset, elevation).</summary>
    public class CalculatedLink : IDrawingChild
    {
        private AppliedSubassembly owner;
        [Dwg] public List<string> Codes { get; set; } = new List<string>();
        [Dwg] public List<Point3d> Points { get; set; } = new List<Point3d>();
        public IEnumerable<string> CorridorCodes => Codes;
        public IList<CalculatedPoint> CalculatedPoints => Points.Select(p => new CalculatedPoint(p)).ToList();
        public AppliedSubassembly SubassemblyBelongedTo => owner;
        void IDrawingChild.SetOwner(object o) => owner = (AppliedSubassembly)o;
        void IDrawingChild.Loaded() { }
    }

    public partial class CalculatedPoint
    {
        internal CalculatedPoint(Point3d p) { StationOffsetElevationToBaseline = p; }
        /// <summary>X the station, Y the offset, Z the elevation.</summary>
        [Dwg] public Point3d StationOffsetElevationToBaseline { get; internal set; }
    }

    public class Assembly : Autodesk.Civil.DatabaseServices.Entity
    {
        internal override string DxfName => "AECC_ASSEMBLY";
    }

    /// <summary>A subassembly: the .NET class that builds it and its parameters.</summary>
    public class Subassembly : Autodesk.Civil.DatabaseServices.Entity
    {
        [Dwg] public string ClassName { get; set; } = "";
        [Dwg] public Dictionary<string, int> ParamsLong { get; set; } = new Dictionary<string, int>();
        [Dwg] public Dictionary<string, double> ParamsDouble { get; set; } = new Dictionary<string, double>();
        internal override string DxfName => "AECC_SUBASSEMBLY";
        protected internal override object CreateFace() => new Civil3DStandIn.Faces.AeccSubassemblyFace(this);
    }
}

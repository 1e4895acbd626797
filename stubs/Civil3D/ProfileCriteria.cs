// Stand-in for what 004's profile report reads of Civil 3D profiles: the profile's type and description, and for
// each vertical curve its type (crest or sag), K value, grade change, PVI station and the design criteria applied
// to it (the highest design speed and the minimum K values for headlight, passing and stopping sight distance,
// -1 where none applies). The criteria are the PVI's stored data: `DesignSpeed`, `MinimumKValueHSD`,
// `MinimumKValuePSD`, `MinimumKValueSSD` on its `ProfilePVI` line.
using Civil3DStandIn;

namespace Autodesk.Civil.Land.DatabaseServices
{
    public enum ProfileType { EG = 0, FG = 1, File = 3 }
    public enum VerticalCurveType { Crest = 0, Sag = 1 }

    /// <summary>The PVI types the plug-ins compare: VC is a PVI with a vertical curve (here a symmetric parabola).</summary>
    public static class ProfilePVIType
    {
        public const ProfileEntityType VC = ProfileEntityType.ParabolaSymmetric;
    }

    public partial class Profile
    {
        [Dwg] public ProfileType ProfileType { get; set; } = ProfileType.FG;
        [Dwg] public string Description { get; set; } = "";
    }

    public partial class ProfilePVI
    {
        [Dwg] public double DesignSpeed { get; set; }
        [Dwg] public double MinimumKValueHSD { get; set; } = -1;
        [Dwg] public double MinimumKValuePSD { get; set; } = -1;
        [Dwg] public double MinimumKValueSSD { get; set; } = -1;
    }

    public partial class ProfileParabolaSymmetric
    {
        internal ProfilePVI PVI;
        public double PVIStation => PVI.Station;
        public double GradeChange => GradeOut - GradeIn;
        public VerticalCurveType CurveType => GradeOut < GradeIn ? VerticalCurveType.Crest : VerticalCurveType.Sag;
        /// <summary>The length of curve per percent of grade change.</summary>
        public double K => Length / System.Math.Abs(GradeChange * 100);
        public double HighestDesignSpeed => PVI.DesignSpeed;
        public double MinimumKValueHSD => PVI.MinimumKValueHSD;
        public double MinimumKValuePSD => PVI.MinimumKValuePSD;
        public double MinimumKValueSSD => PVI.MinimumKValueSSD;
    }
}

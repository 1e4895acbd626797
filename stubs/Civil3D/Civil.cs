// Stand-in for the Civil .NET document's ids of surfaces, sites, alignments and corridors, and for the base of the
// Civil entities.
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.Land.DatabaseServices;

namespace Autodesk.Civil.DatabaseServices
{
    /// <summary>A Civil object drawn in the drawing: it has a name.</summary>
    public abstract class Entity : Autodesk.AutoCAD.DatabaseServices.Entity
    {
        [Civil3DStandIn.Dwg] public string Name { get; set; } = "";
    }
}

namespace Autodesk.Civil.ApplicationServices
{
    /// <summary>The ids of the drawing's Civil objects, in drawing order.</summary>
    public partial class CivilDocument
    {
        private static ObjectIdCollection Ids<T>(System.Collections.Generic.IEnumerable<T> objects) where T : DBObject =>
            new ObjectIdCollection(objects.Select(o => o.ObjectId).ToArray());

        public ObjectIdCollection GetSurfaceIds() => Ids(db.Objects<Surface>());
        public ObjectIdCollection GetSiteIds() => Ids(db.Objects<Site>());
        /// <summary>Every alignment, in sites or not.</summary>
        public ObjectIdCollection GetAlignmentIds() => Ids(db.Objects<Alignment>());
        public ObjectIdCollection GetSitelessAlignmentIds() => Ids(db.Objects<Alignment>().Where(a => a.SiteId.IsNull));
        public ObjectIdCollection CorridorCollection => Ids(db.Objects<Autodesk.Civil.Roadway.DatabaseServices.Corridor>());
    }
}

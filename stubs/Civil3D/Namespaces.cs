// Stand-in for namespaces of the Civil 3D API that the plug-ins import (using directives) but take no type
// from: a namespace exists in an assembly only through a type, so each holds one empty marker.
namespace Autodesk.Civil.Utilities { internal static class NamespaceMarker { } }
namespace Autodesk.Civil.Geometry { internal static class NamespaceMarker { } }
namespace Autodesk.Civil.Land.ApplicationServices { internal static class NamespaceMarker { } }
namespace Autodesk.Civil.Survey.ApplicationServices { internal static class NamespaceMarker { } }
namespace Autodesk.Civil.Roadway.ApplicationServices { internal static class NamespaceMarker { } }
namespace Autodesk.Civil.ApplicationServices.Roadway.Settings { internal static class NamespaceMarker { } }
namespace Autodesk.AutoCAD.DatabaseServices.Filters { internal static class NamespaceMarker { } }
namespace Autodesk.AECC.Interop.Roadway { internal static class NamespaceMarker { } }

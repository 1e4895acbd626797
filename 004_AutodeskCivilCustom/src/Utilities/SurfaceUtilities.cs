/*
 * Reads Civil 3D surface and surface-style names through the COM document held by InitC3DCOM and
 * returns them as sorted arrays. It also rewrites drawing geometry: every arc is gathered into a
 * named COM selection set and handed to PEDIT, and spline-fit 2D and 3D polylines are replaced by
 * polylines in model space inside one transaction. A small wrapper exposes FolderNameEditor's
 * folder browser as a method that returns the chosen path.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Data;


using acadd = Autodesk.AutoCAD.DatabaseServices;
using autocad = Autodesk.AutoCAD.ApplicationServices;
using acad = Autodesk.AutoCAD.Interop;
using acadcom = Autodesk.AutoCAD.Interop.Common;
using AeccDb = Autodesk.Civil.DatabaseServices;

using AcApp = Autodesk.AutoCAD.ApplicationServices;
using AcCoreInterop = Autodesk.AutoCAD.Interop.Common;
using AEC = Autodesk.AutoCAD.DatabaseServices;
using AEE = Autodesk.AutoCAD.EditorInput;

using AcDb = Autodesk.AutoCAD.DatabaseServices;
using AcEd = Autodesk.AutoCAD.EditorInput;

using AECC_IO = Autodesk.AECC.Interop;
using AECC_UiSurvey = Autodesk.AECC.Interop.UiSurvey;
using AECC_IOSurvey = Autodesk.AECC.Interop.Survey;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using AECC_IOLand = Autodesk.AECC.Interop.Land;
using AECC_UiLand = Autodesk.AECC.Interop.UiLand;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Autodesk.Civil.Custom.Utilities
{
	internal class SurfaceUtilities
	{

		//** get a List of TIN Surfaces in the Project
		internal static string[] GetTinSurfaces()
		{
			string[] result = null;
			System.Collections.Generic.List<string> surfaceNames = new System.Collections.Generic.List<string>();
			AECC_UiLand.IAeccDocument adoc = InitC3DCOM.AeccDoc;
			_ = InitC3DCOM.AeccDb;

			// Only TIN surfaces are kept; other surface types in the collection are skipped.
			foreach (AECC_IOLand.AeccSurface asurf in adoc.Surfaces)
				if (asurf.Type == AECC_IOLand.AeccSurfaceType.aeccTinSurface)
				{
					surfaceNames.Add(asurf.Name.ToString());
				}

			// With no matches the result is a one-element array holding null, not an empty array,
			// so callers see Length 1 either way.
			if (surfaceNames.Count > 0)
			{
				surfaceNames.Sort();
				result = new string[surfaceNames.Count()];
				surfaceNames.CopyTo(result, 0);
			}
			else
				result = new string[1];

			return result;
		}


		//** get a List of Surface Styles in the Project
		internal static string[] GetSurfaceStyles()
		{
			string[] result = null;
			System.Collections.Generic.List<string> styleNames;
			styleNames = new System.Collections.Generic.List<string>();

			AECC_UiLand.IAeccDocument adoc = InitC3DCOM.AeccDoc;
			_ = InitC3DCOM.AeccDb;

			// Every style is listed, with no filtering by type.
			foreach (AECC_IOLand.AeccSurfaceStyle astyle in adoc.SurfaceStyles)
			{
				styleNames.Add(astyle.Name.ToString());
			}

			if (styleNames.Count > 0)
			{
				styleNames.Sort();
				result = new string[styleNames.Count()];
				styleNames.CopyTo(result, 0);
			}
			else
				result = new string[1];

			return result;
		}

		static internal void ConvertArcsToPolylines()
		{
			System.Collections.Generic.List<acadcom.AcadEntity> PolylineList = new System.Collections.Generic.List<acadcom.AcadEntity>();

			acad.AcadSelectionSet ssetObj = null;
			short[] FilterType = new short[1];
			object[] FilterData = new object[1];

			// Group code 0 filters on entity type, so only ARC entities match.
			FilterType[0] = 0;
			FilterData[0] = "ARC";

			acad.IAcadApplication app = (acad.IAcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication;
			acad.IAcadDocument doc = app.ActiveDocument;
			try
			{
				// Item throws when no set named "arcs" exists; the catch leaves ssetObj null so
				// the set is created, and reusing the name avoids a duplicate-name failure on Add.
				ssetObj = doc.SelectionSets.Item("arcs");
			}
			catch { }
			if (ssetObj == null)
				ssetObj = doc.SelectionSets.Add("arcs");

			// Drops members left from an earlier run before selecting again.
			ssetObj.Clear();

			ssetObj.Select(Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll, null, null, FilterType, FilterData);

			// Scripted PEDIT input: m for multiple objects, p for the previous selection, and y to
			// accept turning the selected arcs into polylines.
			AcadCommand.SendCommand("pedit", "m", "p", "", "y", "");
		}


		static internal void SplineToPolyline(int prec)
		{
			List<Autodesk.AutoCAD.DatabaseServices.Polyline> PolylineList = new System.Collections.Generic.List<Autodesk.AutoCAD.DatabaseServices.Polyline>();
			Database acCurDb = HostApplicationServices.WorkingDatabase;


			Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
			Editor ed = doc.Editor;

			// Lock the document
			using (doc.LockDocument())
			{
				using (Transaction acTrans = acCurDb.TransactionManager.StartTransaction())
				{
					try
					{
						// The POLYLINE type matches old-style 2D and 3D polylines, not lightweight
						// polylines.
						TypedValue[] typedArray = { new TypedValue((int)DxfCode.Start, "POLYLINE") };
						SelectionFilter selectionFilter = new SelectionFilter(typedArray);
						PromptSelectionResult psr = ed.SelectAll(selectionFilter);

						BlockTable acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead) as BlockTable;
						// If nothing was selected, Value is null, the call throws, the outer catch
						// swallows it and the transaction ends without a commit.
						foreach (ObjectId id in psr.Value.GetObjectIds())
						{
							try
							{

								// A 2D polyline fails this cast, and the catch below retries the
								// same id as Polyline2d.
								Polyline3d sp = (Polyline3d)acTrans.GetObject(id, OpenMode.ForWrite);
								// Simple 3D polylines are left as they are; only spline-fit ones
								// are replaced.
								if (sp.PolyType != Poly3dType.SimplePoly)
								{
									BlockTableRecord curSpace = (BlockTableRecord)acTrans.GetObject(acBlkTbl[BlockTableRecord.ModelSpace], OpenMode.ForWrite);
									Curve poly = sp.Spline.ToPolylineWithPrecision(prec);
									curSpace.AppendEntity(poly);
									acTrans.AddNewlyCreatedDBObject(poly, true);
									// The original is erased only after its replacement has been
									// added to model space.
									sp.Erase();
								}
							}
							catch 
							{
								try
								{
									Polyline2d sp2d = (Polyline2d)acTrans.GetObject(id, OpenMode.ForWrite);
									if (sp2d.PolyType == Poly2dType.CubicSplinePoly || sp2d.PolyType == Poly2dType.QuadSplinePoly)
									{
										BlockTableRecord curSpace = (BlockTableRecord)acTrans.GetObject(acBlkTbl[BlockTableRecord.ModelSpace], OpenMode.ForWrite);
										Curve poly = sp2d.Spline.ToPolylineWithPrecision(prec);
										curSpace.AppendEntity(poly);
										acTrans.AddNewlyCreatedDBObject(poly, true);
										sp2d.Erase();
									}
								}
								catch { }
							}
						}

						// Commit is reached only when the loop finishes; an exception outside the
						// per-entity handlers discards every change.
						acTrans.Commit();
					}
					catch { }
				}
			}
		}
	}

	// Open Folder Dialogue
	public class OpenFolderDialog : FolderNameEditor
	{
		/// <summary>
		/// One browser instance is created per dialog object and reused on each GetFolder call.
		/// </summary>
		FolderNameEditor.FolderBrowser fb;
		public OpenFolderDialog()
		{
			fb = new FolderNameEditor.FolderBrowser();
		}
		public string GetFolder()
		{
			// The dialog result isn't checked, so DirectoryPath is returned whether the user
			// confirms or cancels.
			fb.ShowDialog();
			return fb.DirectoryPath;
		}
	}
}

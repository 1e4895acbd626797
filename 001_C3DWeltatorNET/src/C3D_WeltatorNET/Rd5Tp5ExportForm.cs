using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Drawing;

using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.ApplicationServices;
using DAT = Autodesk.AutoCAD.DatabaseServices;
using CDAT = Autodesk.Civil.DatabaseServices;
using ROAD = Autodesk.Civil.Roadway;
using DD = Autodesk.Civil.Roadway.DatabaseServices;
using Civil = Autodesk.Civil;
using CivilApp = Autodesk.Civil.ApplicationServices;
using Autodesk.AutoCAD.LayerManager;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.Roadway.DatabaseServices;
namespace C3D_WeltatorNET
{
    public partial class Rd5Tp5ExportForm : Form
    {
        Database db = C3DUtilities.WorkingDB;
        DAT.Transaction ts;
        /// <summary>
        /// Combo texts are used as keys into these dictionaries.
        /// </summary>
        public Dictionary<string, Alignment> m_alignments = new Dictionary<string, Alignment>();
        public Dictionary<string, Profile> m_profiles = new Dictionary<string, Profile>();
        public Dictionary<string, Autodesk.Civil.Roadway.DatabaseServices.Corridor> m_corr = new Dictionary<string, Autodesk.Civil.Roadway.DatabaseServices.Corridor>();
        /// <summary>
        /// This holds the same value as Math.PI; both appear in the azimuth conversion.
        /// </summary>
        const double PI = 3.141592653589793;
        private DAT.TransactionManager tm;

        public Rd5Tp5ExportForm()
        {
            InitializeComponent();            
        }

        /// <summary>
        /// Fills the three dictionaries keyed by object name. Dictionary.Add throws if two
        /// alignments, two profiles (across all alignments) or two corridors share a name.
        /// </summary>
        private void GetData()
        {
            CivilDocument doc = C3DUtilities.ActiveDoc;
            // tm is set only here, and the pick buttons start transactions on it, so GetData must
            // run before any pick.
            tm = db.TransactionManager;

            ObjectIdCollection alignmentIds = new ObjectIdCollection();
            ObjectIdCollection ids;

            ObjectIdCollection siteIds = doc.GetSiteIds();

            foreach (ObjectId siteId in siteIds)
            {
                ts = tm.StartTransaction();
                Site site = ts.GetObject(siteId, OpenMode.ForRead) as Site;
                ts.Commit();
                ids = site.GetAlignmentIds();
                foreach (ObjectId id in ids)
                {
                    alignmentIds.Add(id);
                }
            }
            
            ids = doc.GetSitelessAlignmentIds();

            foreach (ObjectId id in ids)
            {
                alignmentIds.Add(id);
            }

            foreach (ObjectId alignmentId in alignmentIds)
            {
                ts = tm.StartTransaction();
                Alignment alignment = ts.GetObject(alignmentId, OpenMode.ForRead) as Alignment;
                ts.Commit();
                m_alignments.Add(alignment.Name, alignment);
            }

            foreach (KeyValuePair<string, Alignment> entry in m_alignments)
            {
                Alignment alignment = entry.Value;
                ts = tm.StartTransaction();

                ids = alignment.GetProfileIds();

                foreach (ObjectId id in ids)
                {
                    Profile profile = ts.GetObject(id, OpenMode.ForRead) as Profile;
                    // Profiles of every alignment go into one shared dictionary, keyed by alignment
                    // and profile name, as two alignments may each have a profile of the same name.
                    m_profiles.Add(alignment.Name + "/" + profile.Name, profile);
                }
                ts.Commit();
            }

            foreach (ObjectId corrId in doc.CorridorCollection)
            {
                ts = tm.StartTransaction();
                Autodesk.Civil.Roadway.DatabaseServices.Corridor corr = ts.GetObject(corrId, OpenMode.ForRead) as Autodesk.Civil.Roadway.DatabaseServices.Corridor;
                m_corr.Add(corr.Name, corr);
                ts.Commit();
            }
        }

        /// <summary>
        /// GetData must run before the combos are filled, because cbAlign's text is used as a key
        /// into m_alignments. The count check skips that lookup when the drawing has no alignments.
        /// </summary>
        private void RD5_TP5_Load(object sender, EventArgs e)
        {
            Icon icon = new Icon(C3D_WeltatorNET.Properties.Resources.PickDrawing, 16, 16);
            btnAlign.Image = icon.ToBitmap();
            btnCorrSurf.Image = icon.ToBitmap();
            btnProf.Image = icon.ToBitmap();

            icon = new Icon(C3D_WeltatorNET.Properties.Resources.FileOpen, 16, 16);
            btnRD5.Image = icon.ToBitmap();
            btnTP5.Image = icon.ToBitmap();

            // The TP5 path ends in a backslash because file names are appended to it directly.
            tbRD5.Text = @"c:\topsurv.rd5";
            tbTP5.Text = @"c:\";

            GetData();

            FillControlsWithCivilData.FillCombo_Align(cbAlign);

            if (m_alignments.Count > 0)
            {
                FillControlsWithCivilData.FillCombo_Profiles(cbProf, m_alignments[cbAlign.Text]);
            }
                
            FillControlsWithCivilData.FillCombo_Corr(cbCorr);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Any empty selection or path stops the export before the RD5 file is created.
            if((cbAlign.Text == "") || (cbProf.Text == "") || (cbCorr.Text == "") || (tbRD5.Text == "") || (tbTP5.Text == ""))
            {
                MessageBox.Show(LocalizedStrings.RD5_TP5_Error);
                return;
            }
            int pr = 3;
            StreamWriter sw = new StreamWriter(tbRD5.Text);
            Alignment alig = m_alignments[cbAlign.Text];

            sw.Write("HR");
            WriteSectionDivider(sw);
            sw.WriteLine();

            //***Write horizontal elements***
            double[] arr = new double[8192];
            // The native call fills arr and returns the record count. Record i takes 11 doubles
            // starting at index 2 + i*11: slot 0 is the type code, 1 the station, 2 the length
            // written out, 5 the signed radius and 7 the angle turned into the azimuth. 8192
            // doubles leave room for (8192 - 2) / 11 = 744 records.
            int num = NativeGeometryInterop.cgsa_c3d_gethelem2_dotNET(alig.SiteName, alig.Name, arr);
            for (int i = 0; i < num; i++)
            {                
                double prec = Math.Pow(10, -pr); //div used to add either 0.01 or 0.001 to right station num (illum 2)
                double sR = Math.Round(arr[2 + i * 11 + 1], pr);
                if (sR < alig.StartingStation)
                {
                    sR += prec;
                    sR = Math.Round(sR, pr);
                }
                // The stored angle a becomes π/2 − a. A single wrap of 2π keeps the result in [0,
                // 2π) only for a in (−3π/2, 5π/2]. Example: a = π gives −π/2, which wraps to 3π/2
                // and is written as 270.
                double dNR = PI - (arr[2 + i * 11 + 7] + Math.PI / 2); //convert back into LDL north
                if (dNR < 0) //set 0-360 range
                    dNR += 2 * Math.PI;
                dNR = dNR * 180 / PI; //convert to degrees      

                double rd = arr[2 + i * 11 + 5];
                double rl = arr[2 + i * 11 + 2];
                // A positive radius means left; zero or negative gives 'R'. Lines never write this
                // flag.
                char cR = 'R';
                if (rd > 0)
                    cR = 'L';
                char sS = 'T';
                bool noAz = false;
                // The skip test holds when the magnitude of slot 8 of the previous record is less
                // than the magnitude of slot 7 of this record plus 0.01. In that case -1 is
                // written in place of the azimuth. Because it needs i > 1, elements 0 and 1 always
                // carry an azimuth.
                if (i > 1 && (Math.Abs(arr[2 + (i - 1) * 11 + 8])) - Math.Abs(arr[2 + i * 11 + 7]) < 0.01)
                {
                    noAz = true;
                }
                // Codes other than 0 to 3 write nothing for that element.
                switch ((int)arr[2 + i * 11])
                {
                    case 0: //line
                        sw.Write("HL,");
                        if (noAz == true)
                            sw.Write("-1,");
                        else
                            sw.Write("{0:0.00000},", dNR);
                        // Lines carry five decimals of azimuth, arcs and spirals six.
                        sw.WriteLine("{0:0.000}", rl);
                        break;
                    case 1: //arc
                        sw.Write("HC,");
                        if (noAz == true)
                            sw.Write("-1,");
                        else
                            sw.Write("{0:0.000000},", dNR);
                        sw.WriteLine("{0:0.000},{1:0.000},{2}", rd, rl, cR);
                        break;
                    case 2: //spiral
                    case 3: //spiral
                        // Any nonzero previous code sets 'C', so a spiral after a spiral is
                        // treated like one after an arc. The first element always gets 'T'.
                        if(i > 0 && (int)arr[2 + (i - 1) * 11] > 0) //if the previous illum entity is arc, then Weltator measures spiral back to TS, ClosePoint
                            sS = 'C';
                        sw.Write("HS,");
                        if (noAz == true)
                            sw.Write("-1,");
                        else
                            sw.Write("{0:0.000000},", dNR);
                        sw.WriteLine("{0:0.000},{1:0.000},{2},{3}", rd, rl, cR, sS);
                        break;
                }
            }            

            //***Write vertical elements***
            sw.Write("VR");
            WriteSectionDivider(sw);
            sw.WriteLine();

            Profile prof = m_profiles[cbAlign.Text + "/" + cbProf.Text];
            Autodesk.Civil.Land.DatabaseServices.ProfilePVI pvi = null;
            // The loop stops one short of Count, so the last PVI is never written. With no PVIs
            // the loop does not run.
            for (int i = 0; i < prof.PVIs.Count - 1; i++)
            {
                pvi = prof.PVIs[i];
                switch (pvi.PVIType)
                {
                    case Autodesk.Civil.Land.DatabaseServices.ProfileEntityType.None:
                        // A PVI with no curve writes its own station and outgoing grade.
                        sw.WriteLine("VG,{0:0.000},{1:0.000}", pvi.Station, pvi.GradeOut);
                        break;
                    case Autodesk.Civil.Land.DatabaseServices.ProfileEntityType.Tangent:
                        Autodesk.Civil.Land.DatabaseServices.ProfileTangent tan = pvi.VerticalCurve as Autodesk.Civil.Land.DatabaseServices.ProfileTangent;
                        sw.WriteLine("VG,{0:0.000},{1:0.000}", tan.StartStation, tan.Grade);
                        break;
                    // Only symmetric parabolas produce a VC row; other curve types fall to default
                    // and write nothing.
                    case Autodesk.Civil.Land.DatabaseServices.ProfileEntityType.ParabolaSymmetric:
                        Autodesk.Civil.Land.DatabaseServices.ProfileParabolaSymmetric parab = pvi.VerticalCurve as Autodesk.Civil.Land.DatabaseServices.ProfileParabolaSymmetric;
                        if (parab != null)
                        {
                            sw.WriteLine("VC,{0:0.000},{1:0.000},{2:0.000}", parab.StartStation, parab.GradeIn, parab.GradeOut);
                        }
                        break;
                    default:
                        break;
                }
            }

            //***Begin cross sections***
            Autodesk.Civil.Roadway.DatabaseServices.Corridor corr = m_corr[cbCorr.Text];
            int baselineIdx;
            // If no baseline uses the chosen alignment, baselineIdx ends equal to Count, and the
            // export stops with its message.
            for (baselineIdx = 0; baselineIdx < corr.Baselines.Count; baselineIdx++)
                if (corr.Baselines[baselineIdx].AlignmentId == alig.Id) break;
            if (baselineIdx == corr.Baselines.Count)
            {
                sw.Close();
                MessageBox.Show(LocalizedStrings.RD5_TP5_Error);
                return;
            }

            ObjectIdCollection incAssemblies = new ObjectIdCollection();

            sw.Write("XR");
            WriteSectionDivider(sw);
            sw.WriteLine();

            foreach (BaselineRegion region in corr.Baselines[baselineIdx].BaselineRegions)
            {
                double cut = 0;
                double fill = 0;

                //***Catch duplicate daylighting assemblies so they can be exported separately***

                ts = tm.StartTransaction();
                Autodesk.Civil.Roadway.DatabaseServices.Assembly asbl = ts.GetObject(region.AssemblyId, OpenMode.ForRead) as Autodesk.Civil.Roadway.DatabaseServices.Assembly;
                ts.Commit();

                // A region without applied assemblies writes no RT row either.
                if (region.AppliedAssemblies.Count == 0)
                    continue;

                // Only the region's first applied assembly is inspected.
                AppliedSubassemblyCollection subs = region.AppliedAssemblies[0].GetAppliedSubassemblies();

                foreach (AppliedSubassembly targ in subs)
                {
                    ts = tm.StartTransaction();
                    //** Check cut/fill ext slope 
                    Autodesk.AECC.Interop.Roadway.IAeccSubassembly aSa = ts.GetObject(targ.SubassemblyId, OpenMode.ForRead).AcadObject as Autodesk.AECC.Interop.Roadway.IAeccSubassembly;
                    ts.Commit();
                   
                    // Side 0 feeds the _Right file; the left pass below uses Side 1.
                    if ((aSa.DotNetClassName == "Subassembly.BasicSideSlopeCutDitch") && (aSa.ParamsLong.Item("Side").Value == 0))
                    {                       
                            cut = aSa.ParamsDouble.Item("CutGrade").Value;
                            fill = aSa.ParamsDouble.Item("FillGrade").Value;                                
                        
                        if (!incAssemblies.Contains(region.AssemblyId))
                        {
                            // StreamWriter(path) replaces an existing file, so every later match
                            // with the same assembly name rewrites it. The path is plain
                            // concatenation and relies on tbTP5 ending in a backslash.
                            StreamWriter sw_split = new StreamWriter(tbTP5.Text + asbl.Name + "_Right.tp5.txt");
                            // The count covers all links, but TS rows are written only for links
                            // coded "Top", so it can exceed the number of rows.
                            sw_split.WriteLine("TH,{0},{1:0.000},{2:0.000}", targ.Links.Count, cut, fill);

                            foreach (Autodesk.Civil.Roadway.DatabaseServices.CalculatedLink link in targ.Links)
                            {
                                bool found = false;
                                // The code match is exact and case-sensitive.
                                foreach (string s in link.CorridorCodes)
                                {
                                    if (s == "Top")
                                        found = true;
                                }

                                if (found == true)
                                {
                                    Point3d p1 = link.CalculatedPoints[0].StationOffsetElevationToBaseline;
                                    Point3d p2 = link.CalculatedPoints[link.CalculatedPoints.Count - 1].StationOffsetElevationToBaseline;
                                    // This is the distance between the link's first and last
                                    // points in all three coordinates. Example: differences of 0,
                                    // 3 and 0.4 give √9.16 ≈ 3.027.
                                    double hor = p1.DistanceTo(p2);
                                    double ver = 0;
                                    char v = '0';
                                    // The mode flag is '0' for slope and '1' for vertical
                                    // distance.
                                    if (radioBtnSlope.Checked == true)
                                        ver = Math.Abs(Math.Tan(p1.GetVectorTo(p2).GetAngleTo(new Vector3d(0, 1, 0))));
                                    else
                                    {
                                        // Abs drops the sign, so rising and falling links give the
                                        // same value.
                                        ver = Math.Abs(p1.Z - p2.Z);
                                        v = '1';
                                    }

                                    ts = tm.StartTransaction();
                                    Autodesk.Civil.Roadway.DatabaseServices.Subassembly sa = ts.GetObject(link.SubassemblyBelongedTo.SubassemblyId, OpenMode.ForRead) as Autodesk.Civil.Roadway.DatabaseServices.Subassembly;
                                    ts.Commit();
                                    sw_split.WriteLine("TS,{0:0.000},{1:0.000},{2},{3}", hor, ver, v, sa.Name);
                                }
                            }

                            sw_split.Close();
                        }
                        else
                        {
                            incAssemblies.Add(region.AssemblyId);
                        }                        
                    }
                }

                // The start station is split into hundreds and a remainder. IEEERemainder rounds
                // the quotient to nearest, so the remainder can be negative. For example, 1275
                // gives 1275 − 1300 = −25, corrected to 75, with 12 as the integer part; 1234.5
                // gives 12 and 34.5.
                int calRegionStationInt = (int)(region.StartStation / 100); //this is the really odd weltator region station int
                double calRegionStationDec = Math.IEEERemainder(region.StartStation, 100);
                if (calRegionStationDec < 0)
                    calRegionStationDec += 100;
                // "#.000" drops a leading zero, so a start at 1200 prints "12,.000" and 1205.5
                // prints "12,5.500". A remainder within 0.0005 of 100 prints as "100.000".
                sw.WriteLine("RT,{0},{1:#.000},{2}", calRegionStationInt, calRegionStationDec, asbl.Name);
            }

            // The set is emptied so the left pass starts fresh.
            incAssemblies.Clear();

            //***Create left file daylight and tlinks***
            sw.Write("XL");
            WriteSectionDivider(sw);
            sw.WriteLine();

            // This repeats the pass above for Side 1, writing _Left files and LT rows.
            foreach (BaselineRegion region in corr.Baselines[baselineIdx].BaselineRegions)
            {
                double cut = 0;
                double fill = 0;

                //***Catch duplicate daylighting assemblies so they can be exported separately***

                ts = tm.StartTransaction();
                Autodesk.Civil.Roadway.DatabaseServices.Assembly asbl = ts.GetObject(region.AssemblyId, OpenMode.ForRead) as Autodesk.Civil.Roadway.DatabaseServices.Assembly;
                ts.Commit();

                if (region.AppliedAssemblies.Count == 0)
                    continue;

                AppliedSubassemblyCollection subs = region.AppliedAssemblies[0].GetAppliedSubassemblies();

                foreach (AppliedSubassembly targ in subs)
                {
                    ts = tm.StartTransaction();
                    //** Check cut/fill ext slope 
                    Autodesk.AECC.Interop.Roadway.IAeccSubassembly aSa = ts.GetObject(targ.SubassemblyId, OpenMode.ForRead).AcadObject as Autodesk.AECC.Interop.Roadway.IAeccSubassembly;
                    ts.Commit();

                    if ((aSa.DotNetClassName == "Subassembly.BasicSideSlopeCutDitch") && (aSa.ParamsLong.Item("Side").Value == 1))
                    {
                        cut = aSa.ParamsDouble.Item("CutGrade").Value;
                        fill = aSa.ParamsDouble.Item("FillGrade").Value;

                        if (!incAssemblies.Contains(region.AssemblyId))
                        {
                            StreamWriter sw_split = new StreamWriter(tbTP5.Text + asbl.Name + "_Left.tp5.txt");
                            // Cut and fill use default number formatting here, unlike the three
                            // decimals in the right file.
                            sw_split.WriteLine("TH,{0},{1},{2}", targ.Links.Count, cut, fill);

                            foreach (Autodesk.Civil.Roadway.DatabaseServices.CalculatedLink link in targ.Links)
                            {
                                bool found = false;
                                foreach (string s in link.CorridorCodes)
                                {
                                    if (s == "Top")
                                        found = true;
                                }

                                if (found == true)
                                {
                                    Point3d p1 = link.CalculatedPoints[0].StationOffsetElevationToBaseline;
                                    Point3d p2 = link.CalculatedPoints[link.CalculatedPoints.Count - 1].StationOffsetElevationToBaseline;
                                    double hor = p1.DistanceTo(p2);
                                    double ver = 0;
                                    char v = '0';
                                    if (radioBtnSlope.Checked == true)
                                        ver = Math.Abs(Math.Tan(p1.GetVectorTo(p2).GetAngleTo(new Vector3d(0, 1, 0))));
                                    else
                                    {
                                        ver = Math.Abs(p1.Z - p2.Z);
                                        v = '1';
                                    }

                                    ts = tm.StartTransaction();
                                    Autodesk.Civil.Roadway.DatabaseServices.Subassembly sa = ts.GetObject(link.SubassemblyBelongedTo.SubassemblyId, OpenMode.ForRead) as Autodesk.Civil.Roadway.DatabaseServices.Subassembly;
                                    ts.Commit();
                                    sw_split.WriteLine("TS,{0:0.000},{1:0.000},{2},{3}", hor, ver, v, sa.Name);
                                }
                            }

                            sw_split.Close();
                        }
                        else
                        {
                            incAssemblies.Add(region.AssemblyId);
                        }
                    }
                }

                int calRegionStationInt = (int)(region.StartStation / 100);
                double calRegionStationDec = Math.IEEERemainder(region.StartStation, 100);
                if (calRegionStationDec < 0)
                    calRegionStationDec += 100;
                sw.WriteLine("LT,{0},{1:#.000},{2}", calRegionStationInt, calRegionStationDec, asbl.Name);
            }
            sw.Close();
        }

        /// <summary>
        /// This writes 50 '+' characters with no line break, and callers end the line themselves. A
        /// header therefore reads "HR" followed by the pluses.
        /// </summary>
        private void WriteSectionDivider(StreamWriter sw)
        {
            string tmp = "";
            for (int i = 0; i < 50; i++)
                tmp += "+";
            sw.Write(tmp);
        }

        private void btnAlign_Click(object sender, EventArgs e)
        {
            // Get the active document
            Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

            // Get the current document editor
            Editor acDocEd = acDoc.Editor;

            // Ask the user to select an alignment
            PromptEntityOptions opts = new PromptEntityOptions("\n" + LocalizedStrings.SelectObject);
            opts.SetRejectMessage("\n" + LocalizedStrings.SelectObjectError);
            opts.AddAllowedClass(typeof(Autodesk.Civil.Land.DatabaseServices.Alignment), true);

            PromptEntityResult acPrompt = acDocEd.GetEntity(opts);

            // Proceed only if an object was picked
            if (acPrompt.Status == PromptStatus.OK)
            {
                ts = tm.StartTransaction();

                Autodesk.Civil.Land.DatabaseServices.Alignment alignment = ts.GetObject(acPrompt.ObjectId, OpenMode.ForRead) as Autodesk.Civil.Land.DatabaseServices.Alignment;
                ts.Commit();
                cbAlign.SelectedItem = alignment.Name;

                cbProf.Items.Clear();
                FillControlsWithCivilData.FillCombo_Profiles(cbProf, m_alignments[cbAlign.Text]);
            }

        }

        private void btnProf_Click(object sender, EventArgs e)
        {
            // Get the active document
            Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

            // Get the current document editor
            Editor acDocEd = acDoc.Editor;

            // Ask the user to select a profile
            PromptEntityOptions opts = new PromptEntityOptions("\n" + LocalizedStrings.SelectObject);
            opts.SetRejectMessage("\n" + LocalizedStrings.SelectObjectError);
            opts.AddAllowedClass(typeof(Autodesk.Civil.Land.DatabaseServices.Profile), true);

            PromptEntityResult acPrompt = acDocEd.GetEntity(opts);

            // Proceed only if an object was picked
            if (acPrompt.Status == PromptStatus.OK)
            {
                ts = tm.StartTransaction();

                Profile profile = ts.GetObject(acPrompt.ObjectId, OpenMode.ForRead) as Profile;
                ts.Commit();
                cbProf.SelectedItem = profile.Name;
            }

        }

        private void btnCorrSurf_Click(object sender, EventArgs e)
        {
            // Get the active document
            Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

            // Get the current document editor
            Editor acDocEd = acDoc.Editor;

            // Ask the user to select a corridor
            PromptEntityOptions opts = new PromptEntityOptions("\n" + LocalizedStrings.SelectObject);
            opts.SetRejectMessage("\n" + LocalizedStrings.SelectObjectError);
            opts.AddAllowedClass(typeof(Autodesk.Civil.Roadway.DatabaseServices.Corridor), true);

            PromptEntityResult acPrompt = acDocEd.GetEntity(opts);

            // Proceed only if an object was picked
            if (acPrompt.Status == PromptStatus.OK)
            {
                ts = tm.StartTransaction();

                Autodesk.Civil.Roadway.DatabaseServices.Corridor corrSurf = 
                    ts.GetObject(acPrompt.ObjectId, OpenMode.ForRead) as Autodesk.Civil.Roadway.DatabaseServices.Corridor;
                ts.Commit();
                cbCorr.SelectedItem = corrSurf.Name;
            }

        }

        private void btnRD5_Click(object sender, EventArgs e)
        {
            SaveFileDialog od = new SaveFileDialog();
            string ext = "rd5";
            od.DefaultExt = ext;

            od.Title = LocalizedStrings.Common_Form_Select + " " + ext + " " + LocalizedStrings.Common_Form_File;
            od.Filter = ext + " " + LocalizedStrings.Common_Form_Filter + ext;
            od.FilterIndex = 1;
            od.ValidateNames = true;
            if (od.ShowDialog() == DialogResult.OK)
            {
                tbRD5.Text = od.FileName;
            }
        }

        private void radioBtnSlope_CheckedChanged(object sender, EventArgs e)
        {
            if (radioBtnSlope.Checked)
                radioBtnVertDist.Checked = false;
        }

        private void radioBtnVertDist_CheckedChanged(object sender, EventArgs e)
        {
            if (radioBtnVertDist.Checked)
                radioBtnSlope.Checked = false;
        }

        private void btnTP5_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog od = new FolderBrowserDialog();
            od.ShowNewFolderButton = true;
            if (od.ShowDialog() == DialogResult.OK)
            {
                // The trailing backslash lets TP5 file names be appended directly.
                tbTP5.Text = od.SelectedPath + @"\";
            }
        }

        private void cbAlign_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The guard avoids a lookup when nothing was loaded. Otherwise the combo text must
            // match a key.
            if (m_alignments.Count > 0)
            {
                FillControlsWithCivilData.FillCombo_Profiles(cbProf, m_alignments[cbAlign.Text]);
            }
        }

        private void tbTP5_Validated(object sender, EventArgs e)
        {
            // Typed paths get the same trailing backslash, but only once the box passes validation
            // on losing focus.
            if(tbTP5.Text != "" && !tbTP5.Text.EndsWith(@"\"))
                tbTP5.Text+=@"\";
        }

        private void tbRD5_Validated(object sender, EventArgs e)
        {
            // EndsWith is case-sensitive, so a name ending in ".RD5" still gets ".rd5" appended.
            if (tbRD5.Text != "" && !tbRD5.Text.EndsWith(@".rd5"))
                tbRD5.Text += @".rd5";
        }

    }
}

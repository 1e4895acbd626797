/*
 * Narrows a list of survey figures to those that pass every enabled test. The tests check that all
 * nodes lie inside a chosen closed area entity, match site, style and name patterns, and have the
 * required breakline, lot line and closed flags. Each test has an on/off property and a value
 * property, and setting a pattern string also splits it into a trimmed list that matching reads
 * later. SetAreaObject prompts for a polyline, parcel segment or survey figure and keeps a copy
 * only if it is closed. ApplyFilters clears and refills FigureListFiltered on each call.
 */
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.Survey.DatabaseServices;
using System.Collections.Generic;
using Exception = Autodesk.AutoCAD.Runtime.Exception;

namespace Autodesk.Civil.Custom.Utilities
{


    public class SurveyFiguresFilter
    {
        private bool _filterByArea;
        private bool _filterBySite;
        private bool _filterByStyle;
        private bool _filterByBreakline;
        private bool _filterByLotline;
        private bool _filterByClosed;
        private bool _filterByName;

        /// <summary>
        /// Holds a cloned Entity picked by SelectAreaEntity, or null; the area test is skipped
        /// while it is null.
        /// </summary>
        private object _areaObject;
        private string _filterSites;
        private List<string> _filterSitesParsed;
        private string _filterStyles;
        private List<string> _filterStylesParsed;
        private string _filterNames;
        private List<string> _filterNamesParsed;
        private bool _isBreakline;
        private bool _isLotline;
        private bool _isClosed;

        /// <summary>
        /// The same list instance is cleared and refilled by every ApplyFilters call, so a caller
        /// that keeps a reference from FigureListFiltered sees its contents replaced.
        /// </summary>
        private List<AeccSurveyFigure> _figureListFiltered;

        internal bool FilterByArea
        {
            get { return this._filterByArea; }
            set { this._filterByArea = value; }
        }
        internal object AreaObject
        {
            get { return this._areaObject; }
            set { this._areaObject = value; }
        }
        /// <summary>
        /// Returns true only when an entity was picked and it is closed; an open entity is
        /// discarded, which leaves AreaObject null and turns the area test off even if FilterByArea
        /// is set.
        /// </summary>
        internal bool SetAreaObject()
        {
            bool res = false;
            this.AreaObject = this.SelectAreaEntity();
            if (this.AreaObject != null)
            {
                if (!this.CheckIsClosed(this._areaObject))
                {
                    this.AreaObject = null;
                }
                else
                    res = true;
            }
            return res;
        }

        internal bool FilterBySite
        {
            get { return this._filterBySite; }
            set { this._filterBySite = value; }
        }
        /// <summary>
        /// The value must not be null, since parsing calls Split on it. An empty string parses to
        /// one empty entry, which matches only an empty site.
        /// </summary>
        internal string FilterSites
        {
            get { return this._filterSites; }
            set
            {
                this._filterSites = value;
                this._filterSitesParsed = ParseFigureProperties(this._filterSites);
            }
        }
        internal bool FilterByStyle
        {
            get { return this._filterByStyle; }
            set { this._filterByStyle = value; }
        }
        internal string FilterStyles
        {
            get { return this._filterStyles; }
            set
            {
                this._filterStyles = value;
                this._filterStylesParsed = ParseFigureProperties(this._filterStyles);
            }
        }
        internal bool FilterByName
        {
            get { return this._filterByName; }
            set { this._filterByName = value; }
        }
        internal string FilterNames
        {
            get { return this._filterNames; }
            set
            {
                this._filterNames = value;
                this._filterNamesParsed = ParseFigureProperties(this._filterNames);
            }
        }

        internal bool FilterByBreakline
        {
            get { return this._filterByBreakline; }
            set { this._filterByBreakline = value; }
        }
        /// <summary>
        /// When FilterByBreakline is on, true keeps only breaklines and false keeps only
        /// non-breaklines; IsLotline and IsClosed work the same way with their own flags.
        /// </summary>
        internal bool IsBreakline
        {
            get { return this._isBreakline; }
            set { this._isBreakline = value; }
        }
        internal bool FilterByLotline
        {
            get { return this._filterByLotline; }
            set { this._filterByLotline = value; }
        }
        internal bool IsLotline
        {
            get { return this._isLotline; }
            set { this._isLotline = value; }
        }
        internal bool FilterByClosed
        {
            get { return this._filterByClosed; }
            set { this._filterByClosed = value; }
        }
        internal bool IsClosed
        {
            get { return this._isClosed; }
            set { this._isClosed = value; }
        }

        internal List<AeccSurveyFigure> FigureListFiltered
        {
            get { return this._figureListFiltered; }
        }

        /// <summary>
        /// Setting the pattern properties to "" runs the parser, so the parsed lists are never null
        /// when ApplyFilters reads them.
        /// </summary>
        internal SurveyFiguresFilter()
        {
            this._figureListFiltered = new List<AeccSurveyFigure>();

            this.FilterByArea = false;
            this.AreaObject = null;

            this.FilterBySite = false;
            this.FilterSites = "";
            this.FilterByStyle = false;
            this.FilterStyles = "";
            this.FilterByName = false;
            this.FilterNames = "";
            this.FilterByBreakline = false;
            this.IsBreakline = true;
            this.FilterByLotline = false;
            this.IsLotline = false;
            this.FilterByClosed = false;
            this.IsClosed = false;
        }

        /// <summary>
        /// Runs every enabled test on each figure, and any failing test marks the figure for
        /// exclusion. The tests do not stop early, so a figure may fail several of them. A null
        /// list throws at Count.
        /// </summary>
        internal void ApplyFilters(List<AeccSurveyFigure> figureListUnfiltered)
        {
            var ed = Application.DocumentManager.MdiActiveDocument.Editor;
            this._figureListFiltered.Clear();
            // TrimExcess releases the capacity left over from a previous, larger result.
            this._figureListFiltered.TrimExcess();

            // With an empty input, the method returns after clearing, leaving FigureListFiltered
            // empty.
            if (figureListUnfiltered.Count == 0) return;

            foreach (var f in figureListUnfiltered)
            {
                bool excludeFigure = false;

                // A figure is dropped as soon as one of its nodes falls outside the area, so a
                // figure with no nodes passes this test.
                if (this.FilterByArea && (this.AreaObject != null))
                {                                       
                    foreach (AeccSurveyFigureNode fn in f.FigureNodes)
                    {
                        // Node coordinates go through ScaleFigureCoordinate into drawing units
                        // before the point-in-area check against the cloned entity.
                        if (!GeneralFunctions.PointResidesWithinObject(this.ScaleFigureCoordinate(fn.X), this.ScaleFigureCoordinate(fn.Y), this.AreaObject))
                        {
                            excludeFigure = true; 
                            break;
                        }
                    }
                }

                // Site, style and name each use their own parsed pattern list, and a figure must
                // match at least one pattern in each enabled list.
                if (this.FilterBySite && (!this.MatchFigureProperty(this._filterSitesParsed, f.Site)))
                {                    
                    excludeFigure = true;                    
                }
                if (this.FilterByStyle && (!this.MatchFigureProperty(this._filterStylesParsed, f.Style)))
                {
                    excludeFigure = true;
                }
                if (this.FilterByName && (!this.MatchFigureProperty(this._filterNamesParsed, f.Name)))
                {
                    excludeFigure = true;
                }

                // Only the flag that FilterByBreakline turns on takes part; with it off,
                // breaklines and non-breaklines both pass.
                if (this.FilterByBreakline)
                {
                    if (this.IsBreakline)
                    {
                        if (!f.IsBreakline)
                            excludeFigure = true;
                    }
                    else
                    {
                        if (f.IsBreakline)
                            excludeFigure = true;
                    }
                }
                if (this.FilterByLotline)
                {
                    if (this.IsLotline)
                    {
                        if (!f.IsLotLine)
                            excludeFigure = true;
                    }
                    else
                    {
                        if (f.IsLotLine)
                            excludeFigure = true;
                    }
                    
                }
                if (this.FilterByClosed)
                {
                    if (this.IsClosed)
                    {
                        if (!f.IsClosed)
                            excludeFigure = true;
                    }
                    else
                    {
                        if (f.IsClosed)
                            excludeFigure = true;
                    }
                }
                                
                // The catch takes only AutoCAD runtime exceptions, because Exception is aliased to
                // that type in this file, and it reports them on the command line.
                try
                {
                    if (!excludeFigure)
                    {
                        this._figureListFiltered.Add(f);
                    }             
                }
                catch (Exception ex)
                {
                    ed.WriteMessage("\n" + ex.Message.ToString());
                }
            }
        }

        /// <summary>
        /// Reads the unit settings on every call. A feet drawing scales a meter value: 100 m gives
        /// 100 × 3937 / 1200 ≈ 328.0833 US survey feet, or 100 / 0.3048 ≈ 328.0840 international
        /// feet.
        /// </summary>
        internal double ScaleFigureCoordinate(double unscaledFigureCoordinate)
        {
            IAeccSettingsUnitZone settingsUnitZone = InitC3DCOM.AeccDoc.Settings.DrawingSettings.UnitZoneSettings;

            if (settingsUnitZone.DrawingUnits == AeccDrawingUnitType.aeccDrawingUnitFeet)
            {
                if (settingsUnitZone.FootToMeterConversionFlag == AeccFootToMeterConversionFlag.aeccUSSurveyFoot)
                {
                    // convert from meters (m) to US Survey Feet (us-ft)
                    return (unscaledFigureCoordinate * 3937 / 1200);
                } 
                else
                {
                    // convert from meters (m) to International Feet (ft)
                    return (unscaledFigureCoordinate / 0.3048);
                }
            }
            
            // Drawings in any unit other than feet get the value back unchanged.
            return unscaledFigureCoordinate;
        }

        /// <summary>
        /// Splits on commas and trims each piece, keeping empty pieces: "A, ,B*" gives "A", "" and
        /// "B*".
        /// </summary>
        private List<string> ParseFigureProperties(string figureProperties)
        {
            List<string> valuesParsed = new List<string>();    
            string[] values;

            values = figureProperties.Split(',');

            foreach (var val in values)
            {
                valuesParsed.Add(val.Trim());
            }  

            return valuesParsed;
        }

        /// <summary>
        /// Returns true for the first pattern that matches. A lone "*" matches anything. "*x*"
        /// tests whether the property contains x, "*x" whether it ends with x, and "x*" whether it
        /// starts with x, all ignoring case; any other pattern must equal the whole value, ignoring
        /// case. For example, "*EP*" matches "Top ep 2".
        /// </summary>
        private bool MatchFigureProperty(List<string> parsedFigureProperties, string figureProperty)
        {
            const string propertyWildcard = "*";
            bool matchFound = false;

            var ed = Application.DocumentManager.MdiActiveDocument.Editor;

            foreach (var propertyValue in parsedFigureProperties)
            {

                // A lone star is checked first, so the substring steps below never see a
                // one-character pattern.
                if (propertyValue == propertyWildcard)
                {
                    matchFound = true;
                    break;
                }

                else if (propertyValue.StartsWith(propertyWildcard)) 
                {
                    // A pattern of "**" leaves an empty inner text, which IndexOf finds at
                    // position 0, so it matches every value.
                    if (propertyValue.EndsWith(propertyWildcard))
                    {
                        // The inner text is the pattern without its first and last characters,
                        // e.g. "*EP*" gives "EP".
                        if (figureProperty.IndexOf(propertyValue.Substring(1, propertyValue.Length - 2), System.StringComparison.CurrentCultureIgnoreCase) > -1)   
                        {
                            matchFound = true;
                            break;
                        }                            
                    }
                    else
                    {
                        // For "*EP", the text after the leading star must end the property value.
                        if (figureProperty.EndsWith(propertyValue.Substring(1),System.StringComparison.CurrentCultureIgnoreCase))
                        {
                            matchFound = true;
                            break;
                        }
                    }
                }
                else if (propertyValue.EndsWith(propertyWildcard))
                {
                    // For "EP*", the text before the trailing star must begin the property value.
                    if (figureProperty.StartsWith(propertyValue.Substring(0, propertyValue.Length - 1), System.StringComparison.CurrentCultureIgnoreCase))
                    {
                        matchFound = true;
                        break;
                    }
                }
                else
                {
                    // Both sides are upper-cased with the current culture, making this exact
                    // comparison case-insensitive.
                    if (figureProperty.ToUpper() == propertyValue.ToUpper())
                    {
                        matchFound = true;
                        break;
                    }
                }
            }

            return matchFound;
        }


        /// <summary>
        /// Prompts once for an entity and returns a clone of it, or null if the prompt is cancelled
        /// or an AutoCAD exception occurs.
        /// </summary>
        private object SelectAreaEntity()
        {
            var ed = Application.DocumentManager.MdiActiveDocument.Editor;
            var db = Application.DocumentManager.MdiActiveDocument.Database;
            var tm = db.TransactionManager;
            var doc = Application.DocumentManager.MdiActiveDocument;
            object areaObject = null;

            // The document is locked for the whole prompt and read, and the lock is released when
            // the using block ends.
            var documentLock = doc.LockDocument();
            using (documentLock)
            {
                using (Transaction myT = tm.StartTransaction())
                {
                    try
                    {                   
                        PromptEntityOptions peo = new PromptEntityOptions("\nSelect Object (Polyline, Parcel, or Survey Figure): ");
                        peo.SetRejectMessage("\nYou must select a Polyline, Parcel, or Survey Figure.");

                        // Passing false lets classes derived from these types be picked too.
                        peo.AddAllowedClass(typeof(Polyline), false);
                        peo.AddAllowedClass(typeof(SurveyFigure), false);
                        peo.AddAllowedClass(typeof(ParcelSegment), false);

                        // Any status other than OK, such as a cancel, leaves areaObject null.
                        PromptEntityResult per = ed.GetEntity(peo);                
                        if (per.Status != PromptStatus.OK)
                        {
                            ed.WriteMessage("\nNo Polyline, Parcel, or Survey Figure Selected.");
                        }
                        else
                        {
                            // A copy of the entity is kept, as the entity itself is closed when
                            // the transaction ends and the copy is read after that.
                            Entity resultEnt = (Entity)myT.GetObject(per.ObjectId, OpenMode.ForRead).Clone();
                            areaObject = resultEnt;
                        }

                        // The entity is only read, so committing just ends the transaction; the
                        // clone stays usable afterward.
                        myT.Commit();
                    }
                    catch (Exception ex)
                    {
                        // On failure, the transaction is aborted and the method still returns
                        // null.
                        myT.Abort();
                        ed.WriteMessage("\n" + ex.Message.ToString());
                    }

                }

            }
            return areaObject;                    
        }

        /// <summary>
        /// The argument must be a non-null Entity, because it is cast directly; SetAreaObject calls
        /// this only after a successful pick.
        /// </summary>
        private bool CheckIsClosed(object obj)
        {
            Entity entity = (Entity)obj;
            bool isClosed = false;

            // The switch matches the exact runtime type name, so an entity of a subclass falls to
            // the default branch and counts as open.
            switch (entity.GetType().Name)
            {
                case "Polyline":
                    Polyline polyline = (Polyline)entity;
                    isClosed = polyline.Closed;
                    break;
                case "SurveyFigure":
                    SurveyFigure figure = (SurveyFigure)entity;
                    isClosed = figure.Closed;
                    break;
                case "ParcelSegment":
                    ParcelSegment segment = (ParcelSegment)entity;
                    isClosed = segment.Closed;
                    break;
                default:
                    isClosed = false;
                    break;
            }

            return isClosed;
        }
    }

       
}

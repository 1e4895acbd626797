/*
 * Holds the two row types of ProfileReport. ProfileItem carries one profile with its alignment and
 * two station ranges, one labelled initial and one labelled current, and sorts by name.
 * ProfileCurveItem wraps one symmetric parabolic vertical curve and, once at construction, rates
 * its K value against the sight-distance minimums that match its curve type.
 */
using System;
using System.Resources;
using System.Windows.Forms;

#region AutoCAD

using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Runtime;

#endregion

#region Custom

using Autodesk.Civil.Land.DatabaseServices;

#endregion

namespace Autodesk.Civil.Custom
{
    public partial class ProfileReport : Form
    {
        internal class ProfileItem : IComparable<ProfileItem> 
        {
            #region Properties

            internal string Name
            {
                get;
                set;
            }

            internal bool Include
            {
                get;
                set;
            }

            internal Profile ProfileObj
            {
                get;
                set;
            }

            internal string AlignmentName
            {
                get;
                set;
            }

            internal Alignment AlignmentObj
            {
                get;
                set;
            }

            internal double CurrentStartingStation
            {
                get;
                set;
            }

            internal double CurrentEndingStation
            {
                get;
                set;
            }

            internal double InitialStartingStation
            {
                get;
                set;
            }

            internal double InitialEndingStation
            {
                get;
                set;
            }

            #endregion

            /// <summary>
            /// Orders items by Name with string.CompareTo, so sorting a list of items puts them in
            /// culture-sensitive name order.
            /// </summary>
            public int CompareTo(ProfileItem other)
            {
                return this.Name.CompareTo(other.Name);
            }
        }

        internal class ProfileCurveItem
        {

            #region Properties
            
            internal ProfileParabolaSymmetric CurveObj
            {
                get;
                set;
            }

            internal VerticalCurveType CurveType
            {
                get;
                set;
            }

            internal int ViolationHSD
            {
                get;
                set;
            }

            internal int ViolationPSD
            {
                get;
                set;
            }

            internal int ViolationSSD
            {
                get;
                set;
            }

            #endregion

            #region Constructor

            /// <summary>
            /// The values are computed once, here, so later changes to the curve do not update
            /// them.
            /// </summary>
            internal ProfileCurveItem(ProfileParabolaSymmetric curveObj)
            {
                CurveObj = curveObj;

                CurveType = curveObj.CurveType;

                // A sag curve sets only ViolationHSD, and any other curve sets only ViolationPSD
                // and ViolationSSD. The unset codes keep the default 0, the same value violation
                // gives for a minimum of -1.
                if (CurveType == VerticalCurveType.Sag)
                {
                    ViolationHSD = violation(CurveObj.MinimumKValueHSD, CurveObj.K); 
                }
                else
                {
                    ViolationPSD = violation(CurveObj.MinimumKValuePSD, CurveObj.K);
                    ViolationSSD = violation(CurveObj.MinimumKValueSSD, CurveObj.K);
                }
            }

            #endregion

            #region Methods

            /// <summary>
            /// Returns 0 when minK is -1, 2 when minK exceeds K, and 1 otherwise. For example, minK
            /// 30 with K 25 gives 2, while K 30 gives 1, because an equal value passes.
            /// </summary>
            private int violation(double minK, double K)
            {
                if (minK == -1)
                {
                    return 0;
                }
                if (minK > K)
                {
                    return 2;
                }
                return 1;
            }

            #endregion
        }

    }
}

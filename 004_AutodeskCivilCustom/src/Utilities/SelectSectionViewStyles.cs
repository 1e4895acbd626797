/*
 * Lets the user pick a section style, a section view style and a band style set from the active
 * Civil 3D document. On load the three combo boxes are filled from the static Get methods, which
 * read style names through the COM objects held by InitC3DCOM, and the first name in each list is
 * preselected. OK copies the three chosen names into the public fields and clears canceled. The
 * caller reads canceled after the form closes and uses the name fields only when it is false.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using Autodesk.AECC.Interop.Land;

namespace Autodesk.Civil.Custom.Utilities
{
    public partial class SelectSectionViewStyles : Form
    {
        public string sectionViewStyle;
        public string sectionViewBandStyleSet;
        public string sectionStyle;
        /// <summary>
        /// Starts true so that closing the window by any path other than OK, such as the title-bar
        /// close box, reads as a cancel.
        /// </summary>
        public bool canceled = true;

        public SelectSectionViewStyles()
        {
            InitializeComponent();
        }

        private void SelectSectionViewStyles_Load(object sender, EventArgs e)
        {
            foreach (string s in GetSectionStyles())
            {
                // The Get methods return a one-element array holding null when the drawing has no
                // styles of that kind. This check skips that placeholder, so the combo stays
                // empty.
                if (s != null) ComboSectionStyle.Items.Add(s);
            }
            foreach (string s in GetSectionViewStyles())
            {
                if (s != null) ComboSectionViewStyle.Items.Add(s);
            }
            foreach (string s in GetSectionViewBandStyleSets())
            {
                if (s != null) ComboBandStyleSet.Items.Add(s);
            }

            // Setting SelectedIndex to 0 on an empty combo would throw, so a preselection is made
            // only when a list has items.
            if (ComboSectionStyle.Items.Count > 0) ComboSectionStyle.SelectedIndex = 0;
            if (ComboSectionViewStyle.Items.Count > 0) ComboSectionViewStyle.SelectedIndex = 0;
            if (ComboBandStyleSet.Items.Count > 0) ComboBandStyleSet.SelectedIndex = 0;

        }

        public static string[] GetSectionStyles()
        {
            string[] theList = null;
            List<string> returnList = new List<string>();

            //Using the Application Framework Interop DLL
            Autodesk.AECC.Interop.UiLand.IAeccDocument aeccDoc = InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Land.IAeccDatabase aeccDb = InitC3DCOM.AeccDb;
            
            // Names are gathered from the document's style collection and sorted with the default
            // string comparer. For example, "Road" and "Basic" come back as Basic, Road.
            foreach (AeccSectionStyle aeccSs in aeccDoc.SectionStyles)
            {
                returnList.Add(aeccSs.Name.ToString());
            }
            if (returnList.Count > 0)
            {
                returnList.Sort();
                theList = new string[returnList.Count];
                returnList.CopyTo(theList, 0);
            }
            else
            {
                // An empty collection yields an array of length one whose only element is null,
                // not an empty array.
                theList = new string[1];
            }
            return theList;
        }

        public static string[] GetSectionViewStyles()
        {
            string[] theList = null;
            List<string> returnList = new List<string>();

            //Using the Application Framework Interop DLL
            Autodesk.AECC.Interop.UiLand.IAeccDocument aeccDoc = InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Land.IAeccDatabase aeccDb = InitC3DCOM.AeccDb;
            
            foreach (AeccSectionViewStyle aeccSvs in aeccDoc.SectionViewStyles)
            {
                returnList.Add(aeccSvs.Name.ToString());
            }
            if (returnList.Count > 0)
            {
                returnList.Sort();
                theList = new string[returnList.Count];
                returnList.CopyTo(theList, 0);
            }
            else
            {
                theList = new string[1];
            }
            return theList;
        }

        public static string[] GetSectionViewBandStyleSets()
        {
            string[] theList = null;
            List<string> returnList = new List<string>();

            //Using the Application Framework Interop DLL
            Autodesk.AECC.Interop.UiLand.IAeccDocument aeccDoc = InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Land.IAeccDatabase aeccDb = InitC3DCOM.AeccDb;

            foreach (AeccSectionViewBandStyleSet aeccSvbss in aeccDoc.SectionViewBandStyleSets)
            {
                returnList.Add(aeccSvbss.Name);
            }
            if (returnList.Count > 0)
            {
                returnList.Sort();
                theList = new string[returnList.Count];
                returnList.CopyTo(theList, 0);
            }
            else
            {
                theList = new string[1];
            }
            return theList;
        }

        private void ButtonOK_Click(object sender, EventArgs e)
        {
            sectionStyle = ComboSectionStyle.SelectedItem.ToString();
            sectionViewStyle = ComboSectionViewStyle.SelectedItem.ToString();
            sectionViewBandStyleSet = ComboBandStyleSet.SelectedItem.ToString();
            // Cleared before Close so the caller can tell OK from any other way of closing.
            canceled = false;
            this.Close();
        }

        private void ButtonCancel_Click(object sender, EventArgs e)
        {
            canceled = true;
            this.Close();
        }

    }
}

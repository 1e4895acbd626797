using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;
using Autodesk.Civil.Land.DatabaseServices;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Maps a station as shown (with the alignment's station equations) to its raw station. A station
    /// that falls in one region maps at once; one shown in several regions is asked for here, by region;
    /// none (or Cancel) gives -999999.
    /// </summary>
    public class StationEquationForm : Form
    {
        private readonly ListBox lstRawStations = new ListBox();
        private readonly List<double> rawStations = new List<double>();

        public StationEquationForm(double station, Alignment alignment)
        {
            ReturnRawStation = -999999;
            for (int i = 0; i <= alignment.StationEquations.Count; i++)
            {
                // Region i runs from the start (i = 0) or from equation i-1 to the next equation or the end.
                double rawStart = i == 0 ? alignment.StartingStation : alignment.StationEquations[i - 1].RawStationBack;
                double rawEnd = i < alignment.StationEquations.Count ? alignment.StationEquations[i].RawStationBack : alignment.EndingStation;
                double equatedStart = alignment.GetStationWithEquations(rawStart);
                double direction = alignment.GetStationWithEquations(rawEnd) < equatedStart ? -1 : 1;
                double raw = rawStart + direction * (station - equatedStart);
                // A station typed as shown, rounded to the station precision, still falls in its region.
                double slack = 0.5 * Math.Pow(10, -Utilities.InitC3DCOM.AeccDb.Settings.AlignmentSettings.AmbientSettings.StationSettings.Precision.Value);
                if (raw >= rawStart - slack && raw <= rawEnd + slack)
                {
                    rawStations.Add(raw);
                }
            }
            if (rawStations.Count == 1)
            {
                ReturnRawStation = rawStations[0];
            }
            else if (rawStations.Count > 1)
            {
                Text = "Station Equation";
                Name = "StationEquationForm";
                ClientSize = new System.Drawing.Size(260, 160);
                FormBorderStyle = FormBorderStyle.FixedDialog;
                StartPosition = FormStartPosition.CenterParent;
                lstRawStations.Name = "lstRawStations";
                lstRawStations.SetBounds(8, 8, 244, 110);
                for (int i = 0; i < rawStations.Count; i++)
                {
                    lstRawStations.Items.Add("Region " + (i + 1) + ": " + rawStations[i].ToString("F2", CultureInfo.CurrentCulture));
                }
                lstRawStations.SelectedIndex = 0;
                Button btnOK = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK };
                btnOK.SetBounds(177, 128, 75, 25);
                Controls.AddRange(new Control[] { lstRawStations, btnOK });
                AcceptButton = btnOK;
                if (ShowDialog() == DialogResult.OK)
                {
                    ReturnRawStation = rawStations[lstRawStations.SelectedIndex];
                }
            }
        }

        /// <summary>
        /// The raw station, or -999999 when there is none.
        /// </summary>
        public double ReturnRawStation { get; private set; }
    }
}

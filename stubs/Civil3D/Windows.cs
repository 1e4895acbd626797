// Stand-in for AutoCAD's colour dialog (Autodesk.AutoCAD.Windows.ColorDialog): a small window with the index
// colour choice (1-255) and a swatch; the other tabs of the real dialog are not offered.
using System;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.Windows
{
    public class ColorDialog
    {
        [Flags]
        public enum ColorTabs { ACITab = 1, TrueColorTab = 2, ColorBookTab = 4 }

        public ColorTabs Tabs { get; private set; } = ColorTabs.ACITab | ColorTabs.TrueColorTab | ColorTabs.ColorBookTab;
        public Autodesk.AutoCAD.Colors.Color Color { get; set; } = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, 7);
        public void SetDialogTabs(ColorTabs value) => Tabs = value;

        /// <summary>Shows the window named "Select Color"; its NumericUpDown "aci" holds the index.</summary>
        public DialogResult ShowDialog()
        {
            // Tabs is never read and only an index colour from 1 to 255 can be picked. AutoCAD's
            // dialog shows the true colour and colour book tabs that SetDialogTabs leaves on.
            using (var form = new Form { Text = "Select Color", Width = 260, Height = 150, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterScreen })
            {
                var aci = new NumericUpDown { Name = "aci", Minimum = 1, Maximum = 255, Value = Math.Max((short)1, Color.ColorIndex), Left = 10, Top = 10, Width = 80 };
                var swatch = new Panel { Left = 100, Top = 10, Width = 130, Height = 22, BackColor = Color.ColorValue };
                aci.ValueChanged += (s, e) => swatch.BackColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)aci.Value).ColorValue;
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Left = 70, Top = 70 };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Left = 155, Top = 70 };
                form.Controls.AddRange(new Control[] { aci, swatch, ok, cancel });
                form.AcceptButton = ok; form.CancelButton = cancel;
                var result = form.ShowDialog();
                if (result == DialogResult.OK) Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)aci.Value);
                return result;
            }
        }
    }
}

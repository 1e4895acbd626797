using System.Linq;
using System.Windows.Forms;
using Autodesk.Civil.Custom;
using Xunit;

/// <summary>004: the report and tool commands of CustomTools, run from the host, their forms driven through their controls.</summary>
public class CivilCustomTests
{
    [Fact]
    public void COGOPointReport_opens_its_form_listing_the_drawings_point_groups()
    {
        Session.Open("civilcustom.txt");
        string[] groups = null;
        Session.OnForm<CogoReporting>(f =>
        {
            groups = Session.Control<CheckedListBox>(f, "lstBoxPointGroups").Items.Cast<string>().ToArray();
            f.Close();
        });
        Session.Run("COGOPointReport");
        Assert.Equal(new[] { "_All Points", "Control", "Topo" }, groups);
    }
}

/*
 * Exposes one native function from AeccDOT02.arx that takes site and alignment names and a double
 * array, and returns an int.
 */
using System.Runtime.InteropServices;

class NativeGeometryInterop
{
    [System.Runtime.InteropServices.DllImport("AeccDOT02.arx", CharSet = CharSet.Auto)]
    public static extern int cgsa_c3d_gethelem2_dotNET(string site, string alignment, double[] ptr);
}

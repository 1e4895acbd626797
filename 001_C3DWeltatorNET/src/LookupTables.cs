/*
 * Holds four static string-to-int dictionaries shared program-wide; none is initialized here, so
 * each is null until assigned.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Autodesk.AECC.Interop.Roadway;

class LookupTables
{
    static internal Dictionary<string, int> Codes;
    static internal Dictionary<string, int> Offsets;
    static internal Dictionary<string, int> Indexes;
    static internal Dictionary<string, int> Tokens;
}

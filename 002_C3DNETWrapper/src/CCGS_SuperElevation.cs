using System.Runtime.InteropServices;

/// <summary>
/// The native superelevation record: the alignment handle text is the first field, so that the record
/// pointer is also a pointer to the handle pointer.
/// </summary>
[StructLayout(LayoutKind.Sequential)]
internal unsafe struct CCGS_SuperElevation
{
    public char* AlignmentHandle;

    /// <summary>
    /// One superelevation value row: three doubles at byte offsets 0, 8 and 16.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct TalnenixSuperElevationDataElement
    {
        public double Value0;
        public double Value1;
        public double Value2;
    }
}

// The stand-in for the Civil 3D program:
//   Civil3DHost.exe --drawing DRAWING.txt --load PLUGIN.dll [--load ...] [--save OUT.txt]
// loads the drawing into the active document and the plug-ins' commands, then reads stdin like the command line.
using System;
using Civil3DStandIn;

internal static class Program
{
    [STAThread]
    private static int Main(string[] args)
    {
        string drawing = null, save = null;
        var plugins = new System.Collections.Generic.List<string>();
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            switch (args[i])
            {
                case "--drawing": drawing = args[i + 1]; break;
                case "--load": plugins.Add(args[i + 1]); break;
                case "--save": save = args[i + 1]; break;
                default: Console.Error.WriteLine("usage: Civil3DHost --drawing FILE --load DLL [--load DLL] [--save FILE]"); return 2;
            }
        }
        System.Windows.Forms.Application.EnableVisualStyles();
        Host.Open(drawing);
        foreach (var p in plugins) Host.Load(p);
        Host.Loop();
        if (save != null) Host.Save(save);
        return 0;
    }
}

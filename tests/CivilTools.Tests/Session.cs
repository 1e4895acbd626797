using System;
using System.IO;
using System.Linq;
using Civil3DStandIn;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>Runs the plug-in in the stand-in host as a user does: a sample drawing, a command, typed answers.</summary>
internal static class Session
{
    public static string Root
    {
        get
        {
            var dir = Path.GetDirectoryName(typeof(Session).Assembly.Location);
            while (!File.Exists(Path.Combine(dir, "Civil3DTools.sln"))) dir = Path.GetDirectoryName(dir);
            return dir;
        }
    }

    public static string Drawing(string name) => Path.Combine(Root, "stubs", "drawings", name);

    /// <summary>Opens a sample drawing with the C# plug-in loaded.</summary>
    public static void Open(string drawing)
    {
        Host.Output = new StringWriter();
        Host.Echo = true;
        Host.Open(Drawing(drawing));
        Host.Load(typeof(Module1).Assembly);
    }

    /// <summary>Runs a command with the given answers to its prompts; returns what it printed.</summary>
    public static string Run(string command, params string[] answers)
    {
        var output = new StringWriter();
        Host.Output = output;
        Host.Input = new StringReader(string.Join("\n", answers));
        Host.Run(command);
        return output.ToString();
    }

    /// <summary>The active drawing as the host saves it, split into lines.</summary>
    public static string[] Saved()
    {
        var path = Path.GetTempFileName();
        Host.Save(path);
        var lines = File.ReadAllLines(path);
        File.Delete(path);
        return lines;
    }

    /// <summary>The saved lines of one record type.</summary>
    public static string[] Saved(string type) => Saved().Where(l => l.StartsWith(type + " ")).ToArray();
}

// Stand-in for the AutoCAD user profile (Application.UserConfigurationManager): named subsections of
// properties, kept for the user in one text file (`Civil3DStandIn/Profile.txt` under the application data
// folder, one `section|name=value` a line). Also the product's language id (SystemObjects.DynamicLinker) and
// the help file preference.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public interface IConfigurationSection : IDisposable
    {
        IConfigurationSection CreateSubsection(string name);
        IConfigurationSection OpenSubsection(string name);
        bool ContainsSubsection(string name);
        void WriteProperty(string name, object value);
        object ReadProperty(string name, object defaultValue);
    }

    public class UserConfigurationManager
    {
        internal UserConfigurationManager() { }
        public IConfigurationSection OpenCurrentProfile() => new Civil3DStandIn.ProfileSection("");
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public static class SystemObjects
    {
        public static DynamicLinker DynamicLinker { get; } = new DynamicLinker();
    }

    public class DynamicLinker
    {
        internal DynamicLinker() { }
        /// <summary>The product's language: English (United States).</summary>
        public int ProductLcid => 1033;
    }
}

namespace Civil3DStandIn
{
    using Autodesk.AutoCAD.ApplicationServices;

    /// <summary>A section of the profile file: its properties are the lines whose section is its path.</summary>
    internal class ProfileSection : IConfigurationSection
    {
        private readonly string path;
        internal ProfileSection(string path) { this.path = path; }
        private static string File => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Civil3DStandIn", "Profile.txt");

        private static Dictionary<string, string> Read() =>
            System.IO.File.Exists(File)
                ? System.IO.File.ReadAllLines(File).Where(l => l.Contains("=")).ToDictionary(l => l.Substring(0, l.IndexOf('=')), l => l.Substring(l.IndexOf('=') + 1))
                : new Dictionary<string, string>();

        private string Child(string name) => path.Length == 0 ? name : path + "\\" + name;

        public IConfigurationSection CreateSubsection(string name) => new ProfileSection(Child(name));
        public IConfigurationSection OpenSubsection(string name) => ContainsSubsection(name) ? new ProfileSection(Child(name)) : null;
        public bool ContainsSubsection(string name) => Read().Keys.Any(k => k.StartsWith(Child(name) + "|"));

        public void WriteProperty(string name, object value)
        {
            var all = Read();
            all[path + "|" + name] = Convert.ToString(value, CultureInfo.InvariantCulture);
            Directory.CreateDirectory(Path.GetDirectoryName(File));
            System.IO.File.WriteAllLines(File, all.Select(kv => kv.Key + "=" + kv.Value));
        }

        /// <summary>The stored value as the default's type (so an int written comes back an int), or the default.</summary>
        public object ReadProperty(string name, object defaultValue) =>
            Read().TryGetValue(path + "|" + name, out var v) && defaultValue != null
                ? Convert.ChangeType(v, defaultValue.GetType(), CultureInfo.InvariantCulture)
                : defaultValue;

        public void Dispose() { }
    }
}

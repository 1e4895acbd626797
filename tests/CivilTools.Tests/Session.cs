using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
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
    public static string Run(string command, params string[] answers) => Run(command, (object[])answers);

    /// <summary>The same, where an answer may be a Func&lt;string&gt;: it runs when its prompt is answered (to look at
    /// the drawing in the middle of the command) and gives the answer.</summary>
    public static string Run(string command, params object[] answers)
    {
        var output = new StringWriter();
        Host.Output = output;
        Host.Input = new Answers(answers);
        Host.Run(command);
        return output.ToString();
    }

    private class Answers : TextReader
    {
        private readonly System.Collections.Generic.Queue<object> queue;
        public Answers(object[] answers) { queue = new System.Collections.Generic.Queue<object>(answers); }
        public override string ReadLine()
        {
            if (queue.Count == 0) return null;
            var a = queue.Dequeue();
            return a is Func<string> f ? f() : (string)a;
        }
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

    private static readonly System.Collections.Generic.Queue<Tuple<string, Action<Form>>> steps = new System.Collections.Generic.Queue<Tuple<string, Action<Form>>>();
    private static Timer driver;

    /// <summary>
    /// Queues a step for the next open form of type T (a dialog shown with ShowDialog): a timer finds it in
    /// Application.OpenForms and runs the step, which sets its controls and clicks. Steps run in order.
    /// </summary>
    public static void OnForm<T>(Action<T> step) where T : Form => OnForm(typeof(T).Name, f => step((T)f));

    /// <summary>The same for a form by its type's name (such as Mono's MessageBoxForm).</summary>
    public static void OnForm(string typeName, Action<Form> step)
    {
        steps.Enqueue(Tuple.Create(typeName, step));
        if (driver != null) return;
        driver = new Timer { Interval = 50 };
        driver.Tick += (s, e) =>
        {
            if (steps.Count == 0) { driver.Stop(); driver.Dispose(); driver = null; return; }
            var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.GetType().Name == steps.Peek().Item1 && f.Visible);
            if (form == null) return;
            // The step runs after this tick, so that the timer keeps driving a dialog it opens.
            var step = steps.Dequeue().Item2;
            form.BeginInvoke(step, form);
        };
        driver.Start();
    }

    /// <summary>
    /// Lets a dialog's own background work end before the dialog is closed: Mono's file dialog lists its folder on
    /// a thread that fails the process when the dialog is gone first.
    /// </summary>
    public static void Settle() => System.Threading.Thread.Sleep(500);

    /// <summary>A control of a form (or of a user control) by its field name.</summary>
    public static T Control<T>(Control form, string name) where T : Control =>
        (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(form);

    /// <summary>Raises Validated on a control, as leaving it does.</summary>
    public static void Validate(Control c) =>
        typeof(Control).GetMethod("OnValidated", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { EventArgs.Empty });

    /// <summary>
    /// Runs an action that may show message boxes (modal, so a timer finds them), closes each one and returns
    /// their texts.
    /// </summary>
    public static System.Collections.Generic.List<string> Messages(Action action)
    {
        var shown = new System.Collections.Generic.List<string>();
        var closer = new Timer { Interval = 50 };
        closer.Tick += (s, e) =>
        {
            foreach (var box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible).ToList())
            {
                shown.Add(MessageText(box));
                box.Close();
            }
        };
        closer.Start();
        try { action(); }
        finally { closer.Stop(); closer.Dispose(); }
        return shown;
    }

    /// <summary>
    /// Clicks a report form's Create Report button and returns the report it wrote (by default the file its
    /// reportSettings name). Where no browser opener is installed the report's message box (the error and the
    /// file's path) is closed; any other message box shown meanwhile fails the call with its text.
    /// </summary>
    public static string CreateReport(Form form, string file = null, string button = "btnCreateReport")
    {
        file = file ?? Control<Autodesk.Civil.Custom.Controls.ReportSettings>(form, "reportSettings").TempHTMLFile;
        File.Delete(file);
        var other = Messages(() => Control<Button>(form, button).PerformClick()).FirstOrDefault(m => !m.EndsWith(file));
        if (other != null) throw new InvalidOperationException("Message box: " + other);
        return File.ReadAllText(file);
    }

    /// <summary>The cells of a report's table rows (header row first), as text.</summary>
    public static string[][] ReportRows(string html) =>
        System.Text.RegularExpressions.Regex.Matches(html, "<tr>(.*?)</tr>").Cast<System.Text.RegularExpressions.Match>()
            .Select(r => System.Text.RegularExpressions.Regex.Matches(r.Groups[1].Value, "<td[^>]*>(?:<b>)?(.*?)(?:</b>)?</td>")
                .Cast<System.Text.RegularExpressions.Match>().Select(c => System.Net.WebUtility.HtmlDecode(c.Groups[1].Value)).ToArray())
            .ToArray();

    /// <summary>The text of a message box (Mono's MessageBoxForm).</summary>
    public static string MessageText(Form box) =>
        (string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box);
}

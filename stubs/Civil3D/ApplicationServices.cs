// Stand-in for the AutoCAD application: the application object, its documents and their locks.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();
        /// <summary>The COM face of the application.</summary>
        public static object AcadApplication { get; } = new Civil3DStandIn.Faces.AcadApplicationFace();
        public static Version Version => new Version(18, 1);
        public static UserConfigurationManager UserConfigurationManager { get; } = new UserConfigurationManager();
        /// <summary>Opens a help file at a topic in the system's viewer for it.</summary>
        public static void InvokeHelp(string helpFile, string topic) => System.Diagnostics.Process.Start(helpFile);

        public static DialogResult ShowModalDialog(Form formToShow) => formToShow.ShowDialog();

        /// <summary>VIEWSIZE is the height of the active document's current view.</summary>
        public static object GetSystemVariable(string name) =>
            name.Equals("VIEWSIZE", StringComparison.OrdinalIgnoreCase) ? (object)DocumentManager.MdiActiveDocument.Editor.GetCurrentView().Height : (short)0;
        public static void UpdateScreen() { }
    }

    public class DocumentCollection : IEnumerable
    {
        private readonly List<Document> documents = new List<Document>();
        public Document MdiActiveDocument { get; set; }
        public int Count => documents.Count;
        public IEnumerator GetEnumerator() => documents.GetEnumerator();

        internal Document Add(Database db)
        {
            var d = new Document(db);
            documents.Add(d);
            MdiActiveDocument = d;
            return d;
        }
    }

    public enum DocumentLockMode { ProtectedAutoWrite = 2 }

    public class DocumentLock : IDisposable
    {
        public void Dispose() { }
    }

    public class Document
    {
        internal Document(Database db)
        {
            Database = db;
            Editor = new Editor(this);
        }

        public Database Database { get; }
        public Editor Editor { get; }
        /// <summary>The same transactions as its database's (one type: the plug-ins import both namespaces).</summary>
        public Autodesk.AutoCAD.DatabaseServices.TransactionManager TransactionManager => Database.TransactionManager;
        public Autodesk.AutoCAD.GraphicsSystem.Manager GraphicsManager { get; } = new Autodesk.AutoCAD.GraphicsSystem.Manager();
        public string Name => Database.Filename;
        /// <summary>The COM face of the document.</summary>
        public object AcadDocument => acadDocument ?? (acadDocument = new Civil3DStandIn.Faces.AcadDocumentFace(this));
        private object acadDocument;

        public DocumentLock LockDocument() => new DocumentLock();
        public DocumentLock LockDocument(DocumentLockMode lockMode, string globalCommandName, string localCommandName, bool promptIfFails) => new DocumentLock();

        /// <summary>Runs the text as typed at the command line once the current command ends.</summary>
        public void SendStringToExecute(string command, bool activate, bool wrapUpInactiveDoc, bool echoCommand) => Host.Queue(command);
    }
}

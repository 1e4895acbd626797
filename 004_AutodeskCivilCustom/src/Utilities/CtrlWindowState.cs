using System;
using Autodesk.AutoCAD.ApplicationServices;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Autodesk.Civil.Custom.Utilities
{
	/// <summary>
	/// Automatically update the form's window state and position in the AutoCAD prefences files.
    /// DO NOT CHANGE BETWEEN DRAWINGS.  USE ONLY BETWEEN AUTOCAD SESSIONS.
	/// </summary>
	public class CtrlWindowState : System.ComponentModel.Component
	{
		/// <summary>
		/// Delegate for user tasks called at Save time
		/// </summary>
		public delegate void WindowStateDelegate(object sender);

		/// <summary>
		/// Event to be fired when Form is closed
		/// </summary>
		public event WindowStateDelegate WindowState_Save;

		/// <summary>
		/// Event to be fired when Form is opened
		/// </summary>
		public event WindowStateDelegate WindowState_Load;

		/// <summary>
		/// The form we are manipulating
		/// </summary>
		System.Windows.Forms.Form parent;

		// Stored window position state variables
		int left = 0;
		int top = 0;
		int width = 0;
		int height = 0;
		FormWindowState state = FormWindowState.Normal;

		/// <summary>
		/// Constructor
		/// </summary>
		public CtrlWindowState()
		{
		}

		/// <summary>
		/// User must set this property one time on startup
		/// </summary>
		public System.Windows.Forms.Form Parent
		{
			get {return parent;}
			set 
			{
				// Store the parent
				parent = value;

				// Attach events for monitoring and management
				parent.Closing += new System.ComponentModel.CancelEventHandler(OnClosing);
				// Handlers are added each time the setter runs, so setting Parent twice would save
				// and load twice.
				parent.Resize += new System.EventHandler(OnResize);
				parent.Move += new System.EventHandler(OnMove);
				parent.Load += new System.EventHandler(OnLoad);

				// Initial window height and width = size on screen
				width = parent.Width;
				height = parent.Height;
			}
		}

		/// <summary>
		/// Capture changes in window size
		/// </summary>
		private void OnResize(object sender, EventArgs e)
		{
			// If window is not minimized or maximized, update our size variables
			if (parent.WindowState == FormWindowState.Normal)
			{
				// Same rule as for position: a minimized or maximized size is never stored, only
				// the last normal one.
				width = parent.Width;
				height = parent.Height;
			}
		}

		/// <summary>
		/// Capture changes in window position
		/// </summary>
		private void OnMove(object sender, EventArgs e)
		{
			// If window is not minimized or maximized, update our position variables
			if (parent.WindowState == FormWindowState.Normal)
			{
				// Position is only taken in Normal state, so a maximized form keeps its last
				// normal location for the next restore.
				left = parent.Left;
				top = parent.Top;
			}

			// Even if minimized or maximized store state
			state = parent.WindowState;
		}

		/// <summary>
		/// When closing the dialog, store the variables for next use. 
		/// </summary>
		private void OnClosing(object sender, System.ComponentModel.CancelEventArgs e)
		{
            // The state of the window so AutoCAD can do its thing when preferences are loaded on the next session
            using (IConfigurationSection autoCADpref = Autodesk.AutoCAD.ApplicationServices.Application.UserConfigurationManager.OpenCurrentProfile())
            {
                // The subsection key is the form's Name, so two dialogs with the same Name share
                // one stored position, and renaming a form drops its saved settings.
                using (IConfigurationSection settings = autoCADpref.CreateSubsection(@"Dialogs\" + parent.Name))
                {
                    // This has to be done again here in case the window moved to another screen
                    settings.WriteProperty("Left", left);
                    settings.WriteProperty("Top", top);
                    settings.WriteProperty("Width", width);
                    settings.WriteProperty("Height", height);

                    // Dirty hack to avoid having window come up minimized.
                    if (state == FormWindowState.Minimized)
                        state = FormWindowState.Normal;
                    // Saved as an int so ReadProperty can give it back and be cast to
                    // FormWindowState; Minimized is mapped to Normal just above, so only Normal or
                    // Maximized is ever written.
                    settings.WriteProperty("WindowState", (int)state);

                    // Subscribers run while the subsection is still open.
                    if (WindowState_Save != null)
                        WindowState_Save(this);
                }
            }
		}

		/// <summary>
		/// Pick the settings from the AutoCAD preferences when opening. Apply immediately.
		/// </summary>
		private void OnLoad(object sender, EventArgs e)
		{
            // The state of the window so AutoCAD can do its thing when preferences are loaded on the next session
            using (IConfigurationSection autoCADpref = Autodesk.AutoCAD.ApplicationServices.Application.UserConfigurationManager.OpenCurrentProfile())
            {
                // On the first run no subsection exists, so nothing is applied and the form opens
                // at its designed size and position.
                if (autoCADpref.ContainsSubsection(@"Dialogs\" + parent.Name))
                {
                    using (IConfigurationSection prefs = autoCADpref.OpenSubsection(@"Dialogs\" + parent.Name))
                    {
                        // Update external properties
                        left = (int)prefs.ReadProperty("Left", parent.Left);
                        top = (int)prefs.ReadProperty("Top", parent.Top);
                        width = (int)prefs.ReadProperty("Width", parent.Width);
                        height = (int)prefs.ReadProperty("Height", parent.Height);
                        FormWindowState windowState = (FormWindowState)(prefs.ReadProperty("WindowState", (int)parent.WindowState));
                        
                        // Apply to window - Window state only after you do the Min, Max and Location stuff!
                        parent.Location = new Point(left, top);
                        parent.Size = new Size(width, height);
                        // WindowState is applied last because Location and Size on a maximized
                        // form would only change the restore bounds; setting them first in Normal
                        // state makes them the size it returns to.
                        parent.WindowState = windowState;

                        if (WindowState_Load != null)
                            WindowState_Load(this);
                    }
                }
            }
		}
	}
}

/*
 * Declares the delegate signatures for row and column event handlers, each taking a sender and
 * typed event arguments.
 */
using System.Windows.Forms;

namespace Autodesk.Civil.Custom.Controls
{
    #region Delegates Definition

    public delegate void RowEventHandler(
    object sender,
    RowEventArgs e
    );

    public delegate void ColumnEventHandler(
    object sender,
    ColumnEventArgs e
    );

    #endregion
}

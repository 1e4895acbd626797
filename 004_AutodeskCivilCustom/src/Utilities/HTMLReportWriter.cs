using System;
using System.IO;
using System.Text;
using System.Web;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// Writes an HTML report, element by element, into a file: begun with HtmlBegin and written to the
    /// file by HtmlEnd. Text is HTML-encoded.
    /// </summary>
    public class HTMLReportWriter
    {
        #region Class level variables/constants

        private readonly string fileName;
        private readonly StringBuilder html = new StringBuilder();

        #endregion

        #region Constructor

        public HTMLReportWriter(string file)
        {
            fileName = file;
        }

        #endregion

        #region Methods

        public void HtmlBegin()
        {
            html.Clear();
            html.AppendLine("<!DOCTYPE html>");
            html.AppendLine("<html>");
        }

        public void RenderHeader(string title)
        {
            html.AppendLine("<head><meta charset=\"utf-8\"><title>" + HttpUtility.HtmlEncode(title) + "</title></head>");
        }

        public void BodyBegin()
        {
            html.AppendLine("<body>");
        }

        /// <summary>
        /// A heading of the level (1 to 6), aligned "left", "center" or "right".
        /// </summary>
        public void RenderH(string text, int level, string align)
        {
            html.AppendLine(string.Format("<h{0} align=\"{1}\">{2}</h{0}>", level, align, HttpUtility.HtmlEncode(text)));
        }

        /// <summary>
        /// The client and preparer lines; the report is prepared by the signed-in user.
        /// </summary>
        public void RenderUserSetting()
        {
            RenderLine(LocalizedStrings.ReportWriter_Client, false);
            RenderLine(LocalizedStrings.ReportWriter_PreparedBy + " " + Environment.UserName, false);
        }

        public void RenderDateInfo()
        {
            RenderLine(LocalizedStrings.Common_Html_Date + DateTime.Now.ToString(), false);
        }

        public void RenderBr()
        {
            html.AppendLine("<br>");
        }

        public void RenderHr()
        {
            html.AppendLine("<hr>");
        }

        /// <summary>
        /// A line of text, bold when asked.
        /// </summary>
        public void RenderLine(string text, bool bold)
        {
            string encoded = HttpUtility.HtmlEncode(text);
            html.AppendLine("<p>" + (bold ? "<b>" + encoded + "</b>" : encoded) + "</p>");
        }

        public void TableBegin(string border, string width)
        {
            html.AppendLine("<table border=\"" + border + "\" width=\"" + width + "\">");
        }

        public void TrBegin()
        {
            html.Append("<tr>");
        }

        public void TrEnd()
        {
            html.AppendLine("</tr>");
        }

        /// <summary>
        /// A cell; highlighted (a header cell, or a value to draw attention to) when asked.
        /// </summary>
        public void RenderTd(string text, bool highlight, string align)
        {
            RenderTd(text, highlight, align, null, null, null, null);
        }

        /// <summary>
        /// A cell with the optional width, colspan, rowspan and background colour (null leaves each out).
        /// </summary>
        public void RenderTd(string text, bool highlight, string align, string width, string colSpan, string rowSpan, string bgColor)
        {
            html.Append("<td align=\"" + align + "\"");
            if (width != null) html.Append(" width=\"" + width + "\"");
            if (colSpan != null) html.Append(" colspan=\"" + colSpan + "\"");
            if (rowSpan != null) html.Append(" rowspan=\"" + rowSpan + "\"");
            if (bgColor != null) html.Append(" bgcolor=\"" + bgColor + "\"");
            string encoded = HttpUtility.HtmlEncode(text);
            html.Append(">" + (highlight ? "<b>" + encoded + "</b>" : encoded) + "</td>");
        }

        public void TableEnd()
        {
            html.AppendLine("</table>");
        }

        public void BodyEnd()
        {
            html.AppendLine("</body>");
        }

        public void HtmlEnd()
        {
            html.AppendLine("</html>");
            File.WriteAllText(fileName, html.ToString(), Encoding.UTF8);
        }

        #endregion
    }
}

using System.Resources;
using System.Reflection;
using System.Runtime.CompilerServices;

[assembly: AssemblyTitle(Autodesk.Aecc.AssemblyInformation.ProductName + "® " + Autodesk.Aecc.AssemblyInformation.BuildTag)]
[assembly: AssemblyDescription(Autodesk.Aecc.AssemblyInformation.Comments)]
[assembly: AssemblyCompany(Autodesk.Aecc.AssemblyInformation.CompanyName)]
[assembly: AssemblyProduct(Autodesk.Aecc.AssemblyInformation.ProductName)]
[assembly: AssemblyCopyright(Autodesk.Aecc.AssemblyInformation.CopyrightNotice)]
[assembly: AssemblyTrademark(Autodesk.Aecc.AssemblyInformation.LegalTrademarks)]
[assembly: AssemblyCulture("")]
[assembly: AssemblyVersion(Autodesk.Aecc.AssemblyInformation.ProductVersion)]
[assembly: AssemblyFileVersion(Autodesk.Aecc.AssemblyInformation.FileVersion)]

namespace Autodesk.Aecc
{
	/// <summary>
	/// AssemblyVersion is read from ProductVersion, so that string must stay a valid dotted numeric
	/// version or the build fails.
	/// </summary>
	internal class AssemblyInformation
	{
		#region Constructors
		/// <summary>
		/// Nothing needs an instance: every member is a const read through the type name, as the
		/// attributes do.
		/// </summary>
		public AssemblyInformation()
		{
		}

		#endregion

		#region buildTag strings
		/// <summary>
		/// Read only by the title attribute.
		/// </summary>
		public const string BuildTag = "C3D_11TransExt_Prod32_2064.0";

		#endregion

		#region comments text
		// Comments
		public const string Comments = "";

		#endregion

		#region companyName text
		// CompanyName
		public const string CompanyName = "Example Software, Inc.";

		#endregion

		#region productName text
		// ProductName
		public const string ProductName = "AutoCAD Civil 3D";

		#endregion

		#region productVersion text
		// ProductVersion
		public const string ProductVersion = "8.0.2064.0";

		#endregion

		#region legalTrademarks text
		// LegalTrademarks
		public const string LegalTrademarks = "";

		#endregion

		#region copyrightNotice text
		// CopyrightNotice
		public const string CopyrightNotice = "Example Software, Inc. 1998-2010. All rights reserved.";

		#endregion

		#region assemblyVersionString text
		// FileVersion
		public const string FileVersion = "8.0.2064.0";

		#endregion
	}
}

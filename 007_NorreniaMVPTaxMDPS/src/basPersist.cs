/*
 * Holds shared error-message and SQL text constants plus a debug switch, and reports exceptions in
 * a modal message box. Both errHandle overloads show the exception's full ToString text only while
 * gbDebug is true; otherwise they return silently, neither showing nor rethrowing the exception.
 */
using System;
using System.Data.OracleClient;
using System.Data.Common;
using Microsoft.VisualBasic;

namespace Norrenia.MVPTax.MD.PS
{
	internal sealed class basPersist
	{
		public const string gsDBOPENERR = " Database Open error - ";
		public const string gsDBCLOSEERR = " Database Close error - ";

		public const string gsEXECBOOLEAN = "Persist.ExecBoolean";
		public const string gsEXECFILLARRAY = "Persist.ExecFillArray";
		public const string gsSQLSERVERREADUNCOMMIT = "set transaction isolation level read uncommitted";

		/// <summary>
		/// Starts true, so messages appear unless a caller clears it; as a public static field, any
		/// change applies process-wide.
		/// </summary>
		public static bool gbDebug = true;

		public static void errHandle(ref System.Exception ex, string sMessage)
		{
			if (gbDebug == true) {
				Interaction.MsgBox("The following error Occured " + Environment.NewLine + sMessage + Environment.NewLine + "Please Report the following error message to the administrator" + Environment.NewLine + ex.ToString(), Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
			}
		}

		public static void errHandle(System.Exception ex)
		{
			if (gbDebug == true) {
				Interaction.MsgBox("The following error Occured " + Environment.NewLine + "Application Error" + Environment.NewLine + "Please Report the following error message to the administrator: " + Environment.NewLine + ex.ToString(), Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
			}
		}
	}

}

/*
 * Builds Oracle SQL text fragments, such as TO_DATE expressions, TO_CHAR month extraction and
 * keywords like nvl, CURRENT_TIMESTAMP and dual, for callers to join into query strings. It also
 * creates Oracle client connection, command and parameter objects behind the generic DbConnection,
 * DbCommand and DbParameter types.
 */
using System;
using System.Globalization;
using System.Data.OracleClient;
using System.Data.Common;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Norrenia.MVPTax.MD.PS
{
	public class Parser
	{

		// {d '2003-02-01' }
		public const string gsDATE = "{ d ";
		public const string gsTIMESTAMP = "{ ts ";

		public const string gsDATEFORMAT = "YYYY-MM-DD";
		public const string gsTIMESTAMPFORMAT = "YYYY-MM-DD HH:NN:SS";
		public const string gsSQ = "'";
		public const string gsEDATE = " }";

		public Parser()
		{
		}

		/// <summary>
		/// The date is written with the invariant culture as month/day/year with AM/PM,
		/// matching the mask whatever the current culture is.
		/// </summary>
		public static string parseDate(DateTime dtDate)
		{
			// Example: 5 March 2003 14:07:09 becomes TO_DATE('03/05/2003 02:07:09 PM', ...), since
			// hh with tt gives the 12-hour clock that the HH:MI:SS AM mask expects.
			return " TO_DATE('" + dtDate.ToString("MM/dd/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) + "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') ";
		}

		public static string parseDate(string aDate)
		{
			// The text is placed between quotes unchanged, so it must already be month/day/year
			// with a 12-hour time and AM or PM for TO_DATE to accept it.
			return " TO_DATE('" + aDate + "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') ";
		}

		public static string parseTimeStamp(DateTime dtDate)
		{
			// Same output as parseDate, so the value is an Oracle DATE, not a TIMESTAMP.
			return " TO_DATE('" + dtDate.ToString("MM/dd/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) + "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') ";
		}

		public static string parseTimeStamp(string aDate)
		{
			return " TO_DATE('" + aDate + "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') ";
		}

		public static string parseString(string sStr)
		{
			// Upper-cases, then trims; a null argument throws NullReferenceException.
			string strRetVal = sStr.ToUpper().Trim();
			return strRetVal;
		}

		public static string parseSubString(string sStr)
		{

			string sRetVal = "SUBSTR";
			return sRetVal;

		}

		public static string parseMonth(string sDate)
		{

			// sDate is SQL text, not a value: passing d yields TO_CHAR(d, 'MM'), a two-digit month
			// string.
			string sRetVal = "TO_CHAR(" + sDate + ", 'MM')";
			return sRetVal;

		}

		public static string ParseNull()
		{

			string sRetVal = " nvl";
			return sRetVal;

		}

		public static string parseNow()
		{

			string sRetVal = " CURRENT_TIMESTAMP ";
			return sRetVal;

		}

		public static string parseOneRow()
		{

			// dual is Oracle's one-row table, used where a SELECT needs a FROM clause.
			string sRetVal = " dual ";
			return sRetVal;

		}

		public static string parseAlias()
		{

			string sRetVal = " ";
			return sRetVal;

		}
		public static DbConnection GetDBConnection()
		{
			// Returned without a connection string and unopened; the caller configures, opens and
			// disposes it.
			return new OracleConnection();
		}
		public static DbCommand GetDbCommand()
		{
			return new OracleCommand();
		}
		public static DbParameter GetDBParameter()
		{
			return new OracleParameter();
		}

	}

}

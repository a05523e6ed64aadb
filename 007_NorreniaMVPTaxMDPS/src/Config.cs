/*
 * Holds process-wide connection settings (server, host, database, logon id, password) and the
 * current user's name, role id, role name and access collection in static fields, exposed through
 * static properties that store and return values without validation. Each value stays null, or
 * zero for the role id, until some caller assigns it, and every later read sees the latest
 * assignment.
 */
using Microsoft.VisualBasic;

namespace Norrenia.MVPTax.MD.PS
{
	public class Config
	{
		private static string msSystem;
		private static string msHostName;
		private static string msUserName;
		private static string msDBUserId;
		private static string msPassword;
		private static string msDatabase;

		private static int msUserRoleId;
		private static string msRoleName;
		private static Collection mColAccess;

		/// <summary>
		/// Creating an instance sets nothing, since every field and property is static.
		/// </summary>
		public Config()
		{
		}


		public static string Database {
			get { return msDatabase; }
			set { msDatabase = value; }
		}

		// Server Name
		public static string System {
			get { return msSystem; }
			set { msSystem = value; }
		}

		public static string HostName {
			get { return msHostName; }
			set { msHostName = value; }
		}

		// Logon Id
		public static string DBUserId {
			get { return msDBUserId; }
			set { msDBUserId = value; }
		}

		// Password
		public static string Password {
			get { return msPassword; }
			set { msPassword = value; }
		}

		 
		public static string UserName {
			get { return msUserName; }
			set { msUserName = value; }
		}

		public static int UserRoleId {
			get { return msUserRoleId; }
			set { msUserRoleId = value; }
		}

		public static string RoleName {
			get { return msRoleName; }
			set { msRoleName = value; }
		}

		 
		public static Collection colAccess {
			get { return mColAccess; }
			set { mColAccess = value; }
		}

		
	}

}

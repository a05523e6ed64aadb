using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic.CompilerServices;

namespace Norrenia.MVPTax.MD.PS
{
	/// <summary>
	/// One database session for a TR Tran: the connection, the pending transaction and the rows
	/// of the last execFillArray query not yet handed out. Connection, commands and parameters
	/// come from Parser. Errors are not raised: they come back through lErrNo/sErrDescr (or a
	/// False result) to the caller.
	/// </summary>
	public class Persist
	{
		private string msConnectString;
		private DbConnection moConnection;
		private DbTransaction moTransaction;

		// Rows of the last execFillArray query, read in full, and the next row to hand out.
		private List<string[]> mcolRows;
		private int mlNextRow;

		public Persist()
		{
		}

		public string ConnectString {
			get { return msConnectString; }
			set { msConnectString = value; }
		}

		public bool isOpen {
			get { return moConnection != null && moConnection.State == ConnectionState.Open; }
		}

		/// <summary>
		/// Opens the connection on sConnect (or on ConnectString when sConnect is empty).
		/// </summary>
		public bool execConnect(string sConnect, ref int lErrNo, ref string sErrDescr)
		{
			try {
				if (!string.IsNullOrEmpty(sConnect)) {
					msConnectString = sConnect;
				}
				if (moConnection != null) {
					moConnection.Dispose();
				}
				moTransaction = null;
				moConnection = Parser.GetDBConnection();
				moConnection.ConnectionString = msConnectString;
				moConnection.Open();
				return true;
			} catch (Exception ex) {
				setError(ex, basPersist.gsDBOPENERR, ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		public bool beginTrans(ref int lErrNo, ref string sErrDescr)
		{
			try {
				moTransaction = moConnection.BeginTransaction();
				return true;
			} catch (Exception ex) {
				setError(ex, "Persist.beginTrans: ", ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		public bool commitTrans(ref int lErrNo, ref string sErrDescr)
		{
			try {
				moTransaction.Commit();
				moTransaction = null;
				return true;
			} catch (Exception ex) {
				setError(ex, "Persist.commitTrans: ", ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		public bool rollBack(ref int lErrNo, ref string sErrDescr)
		{
			try {
				moTransaction.Rollback();
				moTransaction = null;
				return true;
			} catch (Exception ex) {
				setError(ex, "Persist.rollBack: ", ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		/// <summary>
		/// Runs one statement that returns no rows (INSERT, UPDATE, DELETE).
		/// </summary>
		public bool execBoolean(string sSQL, ref int lErrNo, ref string sErrDescr)
		{
			try {
				using (DbCommand oCmd = newCommand(sSQL)) {
					oCmd.ExecuteNonQuery();
				}
				return true;
			} catch (Exception ex) {
				setError(ex, basPersist.gsEXECBOOLEAN + ": ", ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		/// <summary>
		/// Reads a query into sData(column, row) as strings, at most lMaxRows rows; bMoreRecords
		/// tells whether rows are left. An empty sSQL hands out the next rows of the last query.
		/// No rows gives False with lErrNo left at 0.
		/// </summary>
		public bool execFillArray(string sSQL, ref string[,] sData,
			[Optional, DefaultParameterValue(int.MaxValue)] int lMaxRows,
			[Optional, DefaultParameterValue(false)] bool bOption,
			[Optional, DefaultParameterValue(false)] ref bool bMoreRecords,
			[Optional, DefaultParameterValue(0)] ref int lErrNo,
			[Optional, DefaultParameterValue("")] ref string sErrDescr)
		{
			bMoreRecords = false;
			try {
				if (!string.IsNullOrEmpty(sSQL)) {
					mcolRows = new List<string[]>();
					mlNextRow = 0;
					using (DbCommand oCmd = newCommand(sSQL)) {
						using (DbDataReader oReader = oCmd.ExecuteReader()) {
							object[] vValues = new object[oReader.FieldCount];
							while (oReader.Read()) {
								oReader.GetValues(vValues);
								string[] sRow = new string[vValues.Length];
								for (int i = 0; i < vValues.Length; i++) {
									sRow[i] = vValues[i] == null || vValues[i] is DBNull ? "" : Conversions.ToString(vValues[i]);
								}
								mcolRows.Add(sRow);
							}
						}
					}
				}
				if (mcolRows == null || mlNextRow >= mcolRows.Count) {
					return false;
				}
				if (lMaxRows <= 0) {
					lMaxRows = int.MaxValue;
				}
				int lRows = Math.Min(lMaxRows, mcolRows.Count - mlNextRow);
				sData = new string[mcolRows[mlNextRow].Length, lRows];
				for (int lRow = 0; lRow < lRows; lRow++) {
					string[] sRow = mcolRows[mlNextRow + lRow];
					for (int lCol = 0; lCol < sRow.Length; lCol++) {
						sData[lCol, lRow] = sRow[lCol];
					}
				}
				mlNextRow += lRows;
				bMoreRecords = mlNextRow < mcolRows.Count;
				return true;
			} catch (Exception ex) {
				mcolRows = null;
				setError(ex, basPersist.gsEXECFILLARRAY + ": ", ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		/// <summary>
		/// Reads a query into dt (made when Nothing), named sTableName, with the database's column
		/// names. When ds is given the table goes into it; a table of that name already there is
		/// filled instead.
		/// </summary>
		public bool execFillDataTable(string sTableName, ref DataTable dt, string sSQL, DataSet ds = null)
		{
			try {
				if (ds != null && ds.Tables.Contains(sTableName)) {
					dt = ds.Tables[sTableName];
				}
				if (dt == null) {
					dt = new DataTable();
				}
				dt.TableName = sTableName;
				using (DbCommand oCmd = newCommand(sSQL)) {
					using (DbDataReader oReader = oCmd.ExecuteReader()) {
						int[] iCols = new int[oReader.FieldCount];
						for (int i = 0; i < oReader.FieldCount; i++) {
							string sName = oReader.GetName(i);
							if (!dt.Columns.Contains(sName)) {
								dt.Columns.Add(sName, oReader.GetFieldType(i));
							}
							iCols[i] = dt.Columns.IndexOf(sName);
						}
						object[] vValues = new object[oReader.FieldCount];
						dt.BeginLoadData();
						while (oReader.Read()) {
							oReader.GetValues(vValues);
							DataRow oRow = dt.NewRow();
							for (int i = 0; i < vValues.Length; i++) {
								oRow[iCols[i]] = vValues[i] ?? DBNull.Value;
							}
							dt.Rows.Add(oRow);
						}
						dt.EndLoadData();
					}
				}
				dt.AcceptChanges();
				if (ds != null && dt.DataSet == null) {
					ds.Tables.Add(dt);
				}
				return true;
			} catch (Exception ex) {
				return false;
			}
		}

		/// <summary>
		/// Runs a stored routine. Each row of vParams is {name, type (DbType or SqlDbType), size,
		/// ParameterDirection, value}; output values are written back into (i,4).
		/// </summary>
		public bool execStoredProcNew(string sProcName, ref object[,] vParams, int iParamCount, ref int lErrNo, ref string sErrDescr)
		{
			try {
				using (DbCommand oCmd = newCommand(sProcName)) {
					oCmd.CommandType = CommandType.StoredProcedure;
					for (int i = 0; i < iParamCount; i++) {
						DbParameter oParam = Parser.GetDBParameter();
						oParam.ParameterName = Conversions.ToString(vParams[i, 0]);
						if (vParams[i, 1] is DbType) {
							oParam.DbType = (DbType)vParams[i, 1];
						} else if (vParams[i, 1] is SqlDbType) {
							oParam.DbType = toDbType((SqlDbType)vParams[i, 1]);
						}
						oParam.Size = Conversions.ToInteger(vParams[i, 2]);
						oParam.Direction = (ParameterDirection)vParams[i, 3];
						oParam.Value = vParams[i, 4] ?? DBNull.Value;
						oCmd.Parameters.Add(oParam);
					}
					oCmd.ExecuteNonQuery();
					for (int i = 0; i < iParamCount; i++) {
						if (oCmd.Parameters[i].Direction != ParameterDirection.Input) {
							vParams[i, 4] = oCmd.Parameters[i].Value;
						}
					}
				}
				return true;
			} catch (Exception ex) {
				setError(ex, sProcName + ": ", ref lErrNo, ref sErrDescr);
				return false;
			}
		}

		private DbCommand newCommand(string sSQL)
		{
			DbCommand oCmd = Parser.GetDbCommand();
			oCmd.Connection = moConnection;
			oCmd.Transaction = moTransaction;
			oCmd.CommandText = sSQL;
			return oCmd;
		}

		private static DbType toDbType(SqlDbType iType)
		{
			switch (iType) {
				case SqlDbType.Int: return DbType.Int32;
				case SqlDbType.SmallInt: return DbType.Int16;
				case SqlDbType.BigInt: return DbType.Int64;
				case SqlDbType.Decimal: return DbType.Decimal;
				case SqlDbType.DateTime: return DbType.DateTime;
				default: return DbType.String;
			}
		}

		private static void setError(Exception ex, string sSource, ref int lErrNo, ref string sErrDescr)
		{
			lErrNo = ex.HResult != 0 ? ex.HResult : -1;
			sErrDescr = sSource + ex.Message;
		}
	}

}

#region Using directives

using System;

#endregion

namespace Norrenia.MVPTax.TaxCalc.CalculationException
{
	#region class CalcBaseException

	/// <summary>
	/// Base class for calculation exceptions
	/// </summary>
	internal class CalcBaseException : System.ApplicationException
	{
		/// <summary>
		/// Root type, so callers can catch every calculation error in one place.
		/// </summary>
		public CalcBaseException():base()
		{}
	}//class CalcBaseException

	#endregion 

	#region class DataNotFoundException
	/// <summary>
	/// Exception taking no data.
	/// </summary>
	internal class DataNotFoundException : CalcBaseException
	{
		/// <summary>
		/// Fixed text; Message always returns it and ignores the base message.
		/// </summary>
		private string _Msg = "No data returned";

		public DataNotFoundException():base()
		{}

		public override string Message
		{
			get
			{
				return _Msg;
			}
		}
	}//class DataNotFoundException

	#endregion

	#region class TaxBillNotFoundException
	/// <summary>
	/// Exception taking no data.
	/// </summary>
	internal class TaxBillNotFoundException : CalcBaseException
	{
		private string _Msg = "Tax Bill not found";

		/// <summary>
		/// The only constructor is private, so this type cannot be created from outside the class.
		/// </summary>
		private TaxBillNotFoundException():base()
		{}

		public override string Message
		{
			get
			{
				return _Msg;
			}
		}
	}//class TaxBillNotFoundException

	#endregion
}//namespace Norrenia.MVPTax.TaxCalc.CalculationException

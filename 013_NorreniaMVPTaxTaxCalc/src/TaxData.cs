#region Using directives

using System;

#endregion

namespace Norrenia.MVPTax.TaxCalc
{
	/// <summary>
	/// Summary description for TaxData.
	/// </summary>
	public class TaxData
	{
		#region Constructors

		/// <summary>
		/// Dates start at DateTime.MinValue, which GetInterestCalculationDate reads as no payment
		/// made.
		/// </summary>
		public TaxData()
		{
			_accruedInterestPenalty = 0.0M;
			_additionalInterestAmount = 0.0M;
			_amountDue = 0.0M;
			_amountPaid = 0.0M;
			_balanceAmountDue = 0.0M;
			_billInstallment = String.Empty;
			_billSubType = String.Empty;
			_billType = 0;
			_discountAmount = 0.0M;
			_discountPaidAmount = 0.0M;
			_fundFlatTax = 0.0M;
			_fundNetTax = 0.0M;
			_fundProfileID = 0;
			// Computed by the calculation methods and overwritten on every run.
			_interestCalculationDate = DateTime.MinValue;
			_lastPaymentDate = DateTime.MinValue;
			_penaltyPaidAmount = 0.0M;
			_propertyID = String.Empty;
			_cityServiceCharge = 0.0M;
			_stateServiceCharge = 0.0M;
			_taxBillCalculationDate = DateTime.MinValue;
			_taxDetailID = 0;
			_TaxDetailLineID = 0;
			_taxName = String.Empty;
			_taxScheduleDate = DateTime.MinValue;
			_taxYear = 0;
			_totalInterestAmount = 0.0M;
		}//Constructor

		#endregion

		#region Properties

		/// <summary>
		/// Serves as the later date for month counting and as the date compared against the
		/// discount cutoffs.
		/// </summary>
		private DateTime _taxBillCalculationDate;
		/// <summary>
		/// Get or set the Tax Bill calculation date
		/// </summary>
		public DateTime TaxBillCalculationDate {get { return _taxBillCalculationDate;} set{ _taxBillCalculationDate = value;}}

		private DateTime _taxScheduleDate;
		/// <summary>
		/// Get or set the Tax Schedule Date
		/// </summary>
		public DateTime TaxScheduleDate {get{ return _taxScheduleDate;} set{ _taxScheduleDate = value;}}

		private DateTime _lastPaymentDate;
		/// <summary>
		/// Get or set the last payment date
		/// </summary>
		public DateTime LastPaymentDate	{get{ return _lastPaymentDate;} set{ _lastPaymentDate = value;}}

		/// <summary>
		/// Every money setter rounds to two places, so a stored value never holds fractions of a
		/// cent, and reading back may differ from what was assigned.
		/// </summary>
		private decimal _fundFlatTax;
		/// <summary>
		/// Get or set the tax bill flat tax
		/// </summary>
		public decimal FundFlatTax {get{ return _fundFlatTax;} set{ _fundFlatTax = decimal.Round(value,2);}}

		private decimal _fundNetTax;
		/// <summary>
		/// Get or set the tax bill net tax
		/// </summary>
		public decimal FundNetTax {get{ return _fundNetTax;} set{ _fundNetTax = decimal.Round(value,2);}}

		private decimal _accruedInterestPenalty;
		/// <summary>
		/// Get or set the accrued interest penalty
		/// </summary>
		public decimal AccruedInterestPenalty {get{ return _accruedInterestPenalty;} set{ _accruedInterestPenalty = decimal.Round(value,2);}}

		/// <summary>
		/// Passed as the billSubType to the service charge methods; only "S2" produces a charge.
		/// </summary>
		private string _billInstallment;
		/// <summary>
		/// Get or set the bill installment
		/// </summary>
		public string BillInstallment {get{ return _billInstallment;} set{ _billInstallment = value;}}

		private decimal _amountPaid;
		/// <summary>
		/// Get or set the amount paid
		/// </summary>
		public decimal AmountPaid {get{ return _amountPaid;} set{ _amountPaid = decimal.Round(value,2);}}

		private DateTime _interestCalculationDate;
		/// <summary>
		/// Get or set the interest calculation date
		/// </summary>
		public DateTime InterestCalculationDate	{get{ return _interestCalculationDate;} set{ _interestCalculationDate = value;}}

		/// <summary>
		/// Newly computed interest for this run, separate from AccruedInterestPenalty, which is
		/// carried in.
		/// </summary>
		private decimal _additionalInterestAmount;
		/// <summary>
		/// Get or set the additional interest amount
		/// </summary>
		public decimal AdditionalInterestAmount {get{ return _additionalInterestAmount;} set{ _additionalInterestAmount = decimal.Round(value,2);}}

		private decimal _totalInterestAmount;
		/// <summary>
		/// Get or set the total interest amount
		/// </summary>
		public decimal TotalInterestAmount {get{ return _totalInterestAmount;} set{ _totalInterestAmount = decimal.Round(value,2);}}

		private decimal _discountAmount;
		/// <summary>
		/// Get or set the allowable discount amount
		/// </summary>
		public decimal DiscountAmount {get{ return _discountAmount;} set{ _discountAmount = decimal.Round(value,2);}}

		private decimal    _amountDue;
		/// <summary>
		/// Get or set the amount due
		/// </summary>
		public decimal AmountDue {get{ return _amountDue;} set{_amountDue = decimal.Round(value,2);}}

		/// <summary>
		/// Net tax less payments, and for city and special funds less discount paid too; it is the
		/// base for discounts and interest.
		/// </summary>
		private decimal _balanceAmountDue;
		/// <summary>
		/// Get or set the balance amount due
		/// </summary>
		public decimal BalanceAmountDue {get{ return _balanceAmountDue;} set{ _balanceAmountDue = decimal.Round(value,2);}}

		private decimal _cityServiceCharge;
		/// <summary>
		/// Get or set the city service charge
		/// </summary>
		public decimal CityServiceCharge {get{ return _cityServiceCharge;} set{ _cityServiceCharge = decimal.Round(value,2);}}

		private decimal _stateServiceCharge;
		/// <summary>
		/// Get or set the state service charge
		/// </summary>
		public decimal StateServiceCharge {get{ return _stateServiceCharge;} set{ _stateServiceCharge = decimal.Round(value,2);}}

		/// <summary>
		/// Selects the calculation path in CalculateTaxDetail.
		/// </summary>
		private int _fundProfileID;
		/// <summary>
		/// Get or set the fund profile id for the tax bill
		/// </summary>
		public int FundProfileID {get{ return _fundProfileID;} set{ _fundProfileID = value;}}

		private string _taxName;
		/// <summary>
		/// Get or set the tax bill name
		/// </summary>
		public string TaxName {get{ return _taxName;} set{ _taxName = value;}}

		private string _billSubType;
		/// <summary>
		/// Get or set the bill sub type
		/// </summary>
		public string BillSubType {get{ return _billSubType;} set{ _billSubType = value;}}

		/// <summary>
		/// Sets the discount cutoffs, which are July 31 and Aug 31 of the prior year.
		/// </summary>
		private int _taxYear;
		/// <summary>
		/// Get or set the tax year
		/// </summary>
		public int TaxYear { get { return _taxYear; } set { _taxYear = value; } }

		private decimal _penaltyPaidAmount;
		/// <summary>
		/// Get or set the amount paid towards penalty
		/// </summary>
		public decimal PenaltyPaidAmount { get { return _penaltyPaidAmount; } set { _penaltyPaidAmount = decimal.Round(value, 2); } }

		private decimal _discountPaidAmount;
		/// <summary>
		/// Get or set the amount paid towards discounts
		/// </summary>
		public decimal DiscountPaidAmount { get { return _discountPaidAmount; } set { _discountPaidAmount = decimal.Round(value, 2); } }

		private string _propertyID;
		/// <summary>
		/// Get or set the property id
		/// </summary>
		public string PropertyID { get { return _propertyID; } set { _propertyID = value; } }

		private int _TaxDetailLineID;
		/// <summary>
		/// Get or set the TaxDetailLine id
		/// </summary>
		public int TaxDetailLineID { get { return _TaxDetailLineID; } set { _TaxDetailLineID = value; } }

		private int _taxDetailID;
		/// <summary>
		/// Get or set the TaxDetail id
		/// </summary>
		public int TaxDetailID { get { return _taxDetailID;} set {_taxDetailID = value;}}

		private int _billType;
		public int BillType {get{ return _billType;} set{ _billType = value;}}

		#endregion

	}//class TaxData

}//namespace Norrenia.MVPTax.TaxCalc

#region Using directives

using System;
using System.Data;

using Norrenia.MVPTax.TaxCalc.CalculationException;

#endregion

namespace Norrenia.MVPTax.TaxCalc
{
	/// <summary>
	/// Summary description for Calculations.
	/// </summary>
	public static class Calculations
	{
		#region Properties

		/// <summary>
		/// Shared by every caller in the process; GetCityServiceCharge and GetStateServiceCharge
		/// read their rates from its TaxSetDetails table, so it must be loaded before any S2 bill
		/// is calculated.
		/// </summary>
		private static DataSet _taxSet;
		/// <summary>
		/// Get or set TaxSet 
		/// TaxSet is a DataSet object containing tables: 
		///		Bills, 
		///		BillTypes, 
		///		TaxSetDetails,
		///		TaxSets, 
		///		TaxSetTotals, 
		///		Payments 
		/// </summary>
		public static DataSet TaxSet { get { return _taxSet; } set { _taxSet = value; } }

		/// <summary>
		/// Picks the TaxSetDetails row for the service charge rates; it is separate from
		/// TaxData.TaxYear, which drives the discount cutoffs.
		/// </summary>
		private static int _taxYear;
		public static int TaxYear	{ get { return _taxYear; } set { _taxYear = value; } }


		#endregion Properties

		#region Functions

		#region GetInterestCalculationDate
		/// <summary>
		/// Get the InterestCalculationDate from the TaxScheduleDate and the LastPaymentDate
		/// If TaxScheduleDate is earlier than the LastPaymentDate, InterestCalculationDate must be LastPaymentDate
		/// LastPaymentDate equal to DateTime.MinValue means there was no payment made
		/// </summary>
		/// <param name="taxScheduleDate"></param>
		/// <param name="lastPaymentDate"></param>
		/// <returns></returns>
		public static DateTime GetInterestCalculationDate(DateTime taxScheduleDate, DateTime lastPaymentDate)
		{
			// DateTime.MinValue stands for no payment, so interest runs from the schedule date.
			if(lastPaymentDate ==  DateTime.MinValue)
				return taxScheduleDate;
			// A payment on or after the schedule date moves the interest start to that payment; an
			// earlier payment leaves it at the schedule date.
			if(lastPaymentDate >= taxScheduleDate)
				return lastPaymentDate;
				return taxScheduleDate;
		} //GetInterestCalculationDate

		#endregion GetInterestCalculationDate
		#region GetMonthsDifference
		/// <summary>
		/// Get the difference between 2 dates in months
		/// </summary>
		/// <param name="earlierDate"></param>
		/// <param name="laterDate"></param>
		/// <returns></returns>
		public static int GetMonthsDifference(DateTime earlierDate, DateTime laterDate)
		{
			// Counts calendar month boundaries and ignores the day. For example, Jan 31 to Feb 1
			// gives 1, and Feb 1 to Feb 28 gives 0.
			int monthsDifference = (laterDate.Year * 12) + laterDate.Month - ((earlierDate.Year * 12) + earlierDate.Month);
			// A later date given first would give a negative count, which is clamped to 0 so no
			// negative interest is charged.
			if(monthsDifference < 0)
				return 0;
			return monthsDifference;
		}// GetMonthsDifference
		#endregion GetMonthsDifference
		#region GetCityInterestPenaltyAmount
		/// <summary>
		/// Get the city interest/penalty amount. The interest is the first parameter- netTaxAmount * 0.01 (1%). The interest/penalty calculation accrues monthly.
		/// The Penalty amount is the second parameter - netTaxAmount * .01 (1%). 
		/// </summary>
		/// <param name="netTaxAmount"></param>
		/// <param name="taxBillDate"></param>
		/// <param name="interestCalculationDate"></param>
		/// <returns></returns>
		public static decimal GetCityInterestPenaltyAmount(decimal netTaxAmount, DateTime taxBillDate, DateTime interestCalculationDate)
		{
			decimal cityInterestRate = .01M;
			decimal cityPenaltyRate = .01M;
			// The bill calculation date is the later date, so a bill calculated before the
			// interest date accrues nothing.
			int months = GetMonthsDifference(interestCalculationDate, taxBillDate);
			// Interest and penalty each add 1% a month, 2% in all. For example, 1000.00 over 3
			// months gives (10 + 10) * 3 = 60.00.
			return (netTaxAmount * cityInterestRate + netTaxAmount * cityPenaltyRate) * months;
		} //GetCityInterestPenaltyAmount
		#endregion GetCityInterestPenaltyAmount
		#region GetStateInterestAmount
		/// <summary>
		/// Get the state interest amount. The interest is netTaxAmount * 0.01 (1%). The interest calculation accrues monthly.
		/// </summary>
		/// <param name="netTaxAmount"></param>
		/// <param name="taxBillDate"></param>
		/// <param name="interestCalculationDate"></param>
		/// <returns></returns>
		public static decimal GetStateInterestAmount(decimal netTaxAmount, DateTime taxBillDate, DateTime interestCalculationDate)
		{
			decimal stateInterestRate = .01M;
			int months = GetMonthsDifference(interestCalculationDate, taxBillDate);

         // For example, 1000.00 over 3 months gives 30.00. There is no penalty component here,
         // unlike the city.
         return netTaxAmount * stateInterestRate * months;
		}//GetStateInterestAmount 
		#endregion GetStateInterestAmount
		#region GetStateDiscountAmount
		/// <summary>
		/// Get the state discount amount. The calculation includes an additional .005 (.5%) for each month before the cutoff date (July 31)
		/// </summary>
		/// <param name="netTaxAmount"></param>
		/// <param name="discountCalculationDate"></param>
		/// <param name="TaxYear"></param>
		/// <returns></returns>
		public static decimal GetStateDiscountAmount(decimal netTaxAmount, DateTime discountCalculationDate, int TaxYear)
		{
			decimal stateDiscountRate = .005M;
			// The cutoffs fall in the year before the tax year. On or before July 31 earns 1% (two
			// steps of 0.5%), through Aug 31 earns 0.5%, and later dates earn none.
			if (discountCalculationDate <= new DateTime(TaxYear - 1, 7, 31))
			{
				// For example, 1000.00 gives 10.00.
				return netTaxAmount * stateDiscountRate * 2;
			}
			else if (discountCalculationDate <= new DateTime(TaxYear - 1, 8, 31))
			{
				return netTaxAmount * stateDiscountRate * 1;
			}
			else
			{
				return 0M;
			}

		}//GetStateDiscountAmount 
		#endregion GetStateDiscountAmount
		#region GetCityDiscountAmount
		/// <summary>
		/// Get the city discount amount.  The calculation includes an additional .005 (.5%) for each month before the cutoff date (July 31)
		/// </summary>
		/// <param name="netTaxAmount"></param>
		/// <param name="discountCalculationDate"></param>
		/// <param name="TaxYear"></param>
		/// <returns></returns>
		public static decimal GetCityDiscountAmount(decimal netTaxAmount, DateTime discountCalculationDate, int TaxYear)
		{
			decimal cityDiscountRate = .005M;
			// Same cutoffs as the state discount. For example, tax year 2020 with a calculation
			// date in July 2019 gives 1% of the balance.
			if (discountCalculationDate <= new DateTime(TaxYear - 1, 7, 31))
			{
				return netTaxAmount * cityDiscountRate * 2;
			}else if (discountCalculationDate <= new DateTime(TaxYear - 1, 8, 31))
			{
				return netTaxAmount * cityDiscountRate * 1;
			}else{
				return 0M;
			}
		}//GetCityDiscountAmount
		#endregion GetCityDiscountAmount
		#region GetCityServiceCharge
		/// <summary>
		/// Get the city service charge - based on the specified tax year, fundprofile 10400 state and city service rates, and specified 
		/// billsubtype matched to bill installment
		/// </summary>
		/// <param name="grossTaxAmount"></param>
		/// <param name="billSubType"></param>
		/// <returns></returns>
		public static decimal GetCityServiceCharge(decimal grossTaxAmount, string billSubType)
		{
			
			// Only the S2 installment carries a service charge; every other value, including
			// empty, gives 0.
			if(billSubType =="S2")
			{
				// The rate is stored as a percent, so it is divided by 100 and rounded to four
				// places. For example, a stored 1.5 becomes 0.015. If no row matches the year and
				// fund, indexing [0] throws.
				decimal taxRate = decimal.Round(decimal.Parse(Calculations.TaxSet.Tables["TaxSetDetails"].Select("taxyear = " + Calculations.TaxYear.ToString() + " and mfundprofileid = 10400")[0]["mtaxrate"].ToString())/100,4);
				return grossTaxAmount * taxRate;
			}
			else
				return 0M;
		}//GetCityServiceCharge
		#endregion GetCityServiceCharge
		#region GetStateServiceCharge
		/// <summary>
		/// Get the state service charge- based on the specified tax year, fundprofile 10500 state and city service rates, and specified 
		/// billsubtype matched to bill installment
		/// </summary>
		/// <param name="grossTaxAmount"></param>
		/// <param name="billSubType"></param>
		/// <returns></returns>
		public static decimal GetStateServiceCharge(decimal grossTaxAmount, string billSubType)
		{
			if(billSubType =="S2")
			{
				// Same lookup as the city charge but for fund 10500, again rounded to four places
				// after dividing by 100.
				decimal taxRate = decimal.Round(decimal.Parse(Calculations.TaxSet.Tables["TaxSetDetails"].Select("taxyear = " + Calculations.TaxYear.ToString() + " and mfundprofileid = 10500")[0]["mtaxrate"].ToString())/100,4);
				return grossTaxAmount * taxRate;
			}
			else
				return 0M;
		}//GetStateServiceCharge
		#endregion GetStateServiceCharge
		#region GetNominalOverAmount
		/// <summary>
		/// The overpayment amount that is considered nominal.
		/// </summary>
		/// <returns></returns>
		public static decimal GetNominalOverAmount()
		{
			// Negative, because an overpayment appears as a negative amount due.
			return -3.00M;
		}//GetNominalOverAmount
		#endregion GetNominalOverAmount
		#region GetNominalShortAmount
		/// <summary>
		/// The payment shortage that is considered nominal.
		/// </summary>
		/// <returns></returns>
		public static decimal GetNominalShortAmount()
		{
			return 3.00M;
		}//GetNominalShortAmount
		#endregion GetNominalShortAmount
		#region CalculateTaxDetail
		/// <summary>
		/// Perform calculations for the TaxDetail depending on the fund being calculated
		/// </summary>
		/// <param name="taxDetail"></param>
		public static void CalculateTaxDetail(TaxData taxDetail)
		{
			// Fund 10000 is routed to the state rules, 10100 to the city rules, and 10150, 14200
			// and 14300 to the special-benefits rules; any other id takes the plain net-less-paid
			// path.
			switch(taxDetail.FundProfileID)
			{
				case 10000:
					CalculateStateTaxDetail(taxDetail);
					break;
				case 10100:
					CalculateCityTaxDetail(taxDetail);
					break;
				case 10150:
					CalculateSpecialBenefitsTaxDetail(taxDetail);
					break;
				case 14200:
					CalculateSpecialBenefitsTaxDetail(taxDetail);
					break;
				case 14300:
					CalculateSpecialBenefitsTaxDetail(taxDetail);
					break;
				default:
					CalculateOtherTaxDetail(taxDetail);
					break;

			}

		}//CalculateTaxDetail
		#endregion CalculateTaxDetail
		#region CalculateOtherTaxDetails
		/// <summary>
		/// This method is called for all other fund calculations besides city, state, and SB.
		/// These funds need to be matched against the state and city funds. No parallel calculations needed.
		/// </summary>
		/// <param name="taxDetail"></param>
		public static void CalculateOtherTaxDetail(TaxData taxDetail)
		{
			// This path applies no discount and no new interest; it uses only the interest and
			// state service charge already on the detail.
			taxDetail.BalanceAmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid;
			taxDetail.AmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid - taxDetail.PenaltyPaidAmount
				+ taxDetail.TotalInterestAmount + taxDetail.StateServiceCharge;
		}//CalculateOtherTaxDetail
		#endregion CalculateOtherTaxDetail
		#region CalculateSpecialBenefitsTaxDetail
		/// <summary>
		/// Special benefits and taxes are calculated off of the net tax amount only. Benefits don't follow the rules of the primary taxes for discounts, interest, and other calculations
		/// </summary>
		/// <param name="taxDetail"></param>
		public static void CalculateSpecialBenefitsTaxDetail(TaxData taxDetail)
		{
			//balance amount due = net tax amount - amount paid - discount amount paid (special benefits only)
			//in the case of special benefits, everything is based off of the net amount
			taxDetail.BalanceAmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid - taxDetail.DiscountPaidAmount;
			// The discount is worked on the balance after prior payments, not on the full net tax,
			// using the city cutoffs.
			taxDetail.DiscountAmount = GetCityDiscountAmount(taxDetail.BalanceAmountDue, 
				taxDetail.TaxBillCalculationDate, taxDetail.TaxYear);
			//the interest calculation date will be the same as the City- reset if a date is found
			taxDetail.InterestCalculationDate = GetInterestCalculationDate(taxDetail.TaxScheduleDate, taxDetail.LastPaymentDate);
			// Interest accrues on the discounted balance, rounded to cents first. For example,
			// 1000.00 less 10.00 discount gives 990.00, and 2% for 2 months gives 39.60.
			decimal taxAmountLessDiscount = decimal.Round(taxDetail.BalanceAmountDue - taxDetail.DiscountAmount, 2);
			taxDetail.AdditionalInterestAmount = GetCityInterestPenaltyAmount(taxAmountLessDiscount, 
				taxDetail.TaxBillCalculationDate, taxDetail.InterestCalculationDate);
			// AccruedInterestPenalty is carried in from earlier calculations; only the additional
			// part is computed here.
			taxDetail.TotalInterestAmount = taxDetail.AdditionalInterestAmount + taxDetail.AccruedInterestPenalty;
			//for special benefits, accrued interest and penalties consider the 
			//penalty paid similar to the other fund calculations
			taxDetail.AmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid - taxDetail.PenaltyPaidAmount
              + taxDetail.TotalInterestAmount;

         // This overwrites the assignment just above, so only this formula takes effect.
         // DiscountPaidAmount is subtracted here as well as inside BalanceAmountDue.
         taxDetail.AmountDue = Math.Round(taxDetail.FundNetTax - taxDetail.DiscountAmount - taxDetail.AmountPaid 
          - taxDetail.DiscountPaidAmount - taxDetail.PenaltyPaidAmount + taxDetail.TotalInterestAmount, 2);
		}//CalculateSpecialBenefitsTaxDetail
		#endregion CalculateSpecialBenefitsTaxDetail
		#region CalculateCityTaxDetail
		/// <summary>
		/// Get the city calculation. The city tax is the net amount of the tax detail. If tax has been previously paid, 
		/// the amount is subtracted. If discount has been applied and/or paid, subtract from the net tax amount.
		/// A discount amount is calculated and subtracted depending on the date of the bill calculation.
		/// These lead to taxesLessDiscount amount which is always the same for the State.
		/// Subtract the TaxesLessDiscount amount with discount paid amount. This amount is used for interest calculations.
		/// The city service charge is added to the State service charges.
		/// Tax due is TaxesLessDiscount amount plus interest plus service charge. 
		/// </summary>
		/// <param name="taxDetail"></param>
		public static void CalculateCityTaxDetail(TaxData taxDetail)
		{
			// A discount that was already paid reduces the base that later discounts and interest
			// are worked on.
			taxDetail.BalanceAmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid - taxDetail.DiscountPaidAmount;
		   taxDetail.DiscountAmount = GetCityDiscountAmount(taxDetail.BalanceAmountDue, 
				taxDetail.TaxBillCalculationDate, taxDetail.TaxYear);
			//the interest calculation date will be the same as the City- reset if a date is found
			taxDetail.InterestCalculationDate = GetInterestCalculationDate(taxDetail.TaxScheduleDate, taxDetail.LastPaymentDate);
		   // Rounding to cents before the interest call keeps the monthly 2% from carrying
		   // sub-cent amounts.
		   decimal taxAmountLessDiscount = decimal.Round(taxDetail.BalanceAmountDue - taxDetail.DiscountAmount,2);

         // DEX-5809 - decimal calculations are not precise - get a precise result by using ROUND.
		   taxDetail.AdditionalInterestAmount = GetCityInterestPenaltyAmount(taxAmountLessDiscount, 
				taxDetail.TaxBillCalculationDate, taxDetail.InterestCalculationDate);
			taxDetail.TotalInterestAmount = taxDetail.AdditionalInterestAmount + taxDetail.AccruedInterestPenalty;
			// The charge is based on the balance before the discount.
			taxDetail.CityServiceCharge = GetCityServiceCharge(taxDetail.BalanceAmountDue, taxDetail.BillInstallment);
          // subtract discount paid which has been subtracted from balance amount due
         taxDetail.AmountDue = Math.Round(taxDetail.FundNetTax - taxDetail.DiscountAmount - taxDetail.AmountPaid - taxDetail.DiscountPaidAmount
              - taxDetail.PenaltyPaidAmount + taxDetail.TotalInterestAmount + taxDetail.CityServiceCharge, 2);
		}//CalculateCityTaxDetail
		#endregion CalculateCityTaxDetail
		#region CalculateStateTaxDetail
		/// <summary>
		/// Get the state calculation. The state tax is the net amount of the tax detail. If tax has been previously paid, 
		/// the amount is subtracted.  No discount is applied to the State calculation.
		/// State includes an additional surcharge depending on the type of bill (stored in the description field).
		/// Interest calculation includes all months- the prior to installment period calculation is not used.
		/// Penalty has already been applied and calculated when community saved the tax bill calculation
		/// The tax due = net tax less AmountPaid less penalty paid plus the interest plus the service charge.
		/// </summary>
		/// <param name="taxDetail"></param>
		public static void CalculateStateTaxDetail(TaxData taxDetail)
		{
			// No discount or discount-paid deduction is applied on the state side.
			taxDetail.BalanceAmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid;
			taxDetail.InterestCalculationDate = GetInterestCalculationDate(taxDetail.TaxScheduleDate, taxDetail.LastPaymentDate);
			taxDetail.AdditionalInterestAmount = GetStateInterestAmount(taxDetail.BalanceAmountDue, 
				taxDetail.TaxBillCalculationDate, taxDetail.InterestCalculationDate);
			taxDetail.TotalInterestAmount = taxDetail.AdditionalInterestAmount + taxDetail.AccruedInterestPenalty;
			// The charge is based on the balance after payments; it is 0 unless the installment is
			// S2.
			taxDetail.StateServiceCharge = GetStateServiceCharge(taxDetail.BalanceAmountDue, taxDetail.BillInstallment);
			taxDetail.AmountDue = taxDetail.FundNetTax - taxDetail.AmountPaid - taxDetail.PenaltyPaidAmount 
				+ taxDetail.TotalInterestAmount + taxDetail.StateServiceCharge;
		}//CalculateStateTaxDetail
		#endregion CalculateStateTaxDetail

		#endregion Functions

	}//class Calculations

}//namespace Norrenia.MVPTax.TaxCalc

/*
 * Builds small in-memory DataSets that mimic tax bill, payment and tax set tables, runs
 * CalcHandler.CalculateTaxBill or the Calculations helpers on them, and checks the amounts against
 * hand-worked figures. CalculateTaxBill fills one balance-due row per fund and due date, with its
 * money columns held as strings, and Row finds a row by fund and date. The theory tests call the
 * discount and state interest helpers directly, so their month and date boundaries can be checked
 * without whole bills.
 */
using System;
using System.Data;
using Norrenia.MVPTax.TaxCalc;
using Xunit;

public class CalcHandlerTests
{
    /// <summary>
    /// Every column is added untyped, so each one holds strings, and each row array must list its
    /// values in the same order as the comma-separated column names.
    /// </summary>
    static DataTable Table(string name, string columns, params object[][] rows)
    {
        var t = new DataTable(name);
        foreach (var c in columns.Split(',')) t.Columns.Add(c);
        foreach (var r in rows) t.Rows.Add(r);
        return t;
    }

    static DataRow Row(DataTable balanceDue, string fund, string date)
    {
        // The filter is built from DateTime.Parse(date) turned back into text under the current
        // culture. Indexing [0] throws when no row matches, which fails the test instead of
        // passing silently.
        return balanceDue.Select("mFundProfileId = '" + fund + "' and mTaxDate = '" + DateTime.Parse(date) + "'")[0];
    }

    // TC1: a 2006 annual bill with a state line (fund 10000, 1000.00 of which 400.00 paid) and a
    // city line (fund 10100, 2000.00), calculated for a July and a December due date.
    [Fact]
    public void CalculateTaxBill_gives_balance_discount_and_interest_for_state_and_city_funds()
    {
        var details = new DataSet();
        details.Tables.Add(Table("TaxDetail",
            "MTAXDETAILID,MHOME_INDICATOR,MTAXYEAR,MBILLSUBTYPE,MBILLTYPE,MORIGINALBILLDATE,MBILLDATE,MNEXT_INT_DATE,MPROPERTYID,MBILLEDSTATUS,MEFFSTATUS,MLEGACYMVP",
            new object[] { 1, "N", 2006, "A", 15600, "2005-07-01", "2005-07-01", "2005-10-01", 100, 1, "A", "N" }));
        details.Tables.Add(Table("TaxDetailLine",
            "MTAXDETAILID,MTAXDETAILID2,MTAXBASIS,MFUNDFLATTAX,MERNDISCOUNT,MACCRUEIP,MFUNDNETTAX,MTAXDETAILLINEID,MEFFSTATUS,MTAXSETDETAILSID",
            new object[] { 1, 0, 100000, 0, 0, 0, 1000, 11, "A", 1 },
            new object[] { 1, 0, 100000, 0, 0, 0, 2000, 12, "A", 2 }));
        details.Tables.Add(Table("Payment", "MPAYMENTID,MEFFECTIVE_DATE,MSTATUS,MAMT_PAID",
            new object[] { 7, "2005-07-01", "A", 400 }));
        details.Tables.Add(Table("PaymentDetail", "MPAYMENTID,MAMOUNT,MTAXINTANDPENALTY,MPAYMENTAPPLIEDFOR,MERNDISCOUNT,MTAXDETAILLINEID,MPAYMENTDETAILID",
            new object[] { 7, 400, 0, "", 0, 11, 70 }));
        details.Tables.Add(Table("tbDueDateData", "mduedate,mflag",
            new object[] { "2005-07-15", "A" }, new object[] { "2005-12-15", "A" }));
        var taxSet = new DataSet();
        var tsd = Table("TaxSetDetails", "ID,TAXYEAR,MFUNDPROFILEID,MSHORTNAME,PropType,MTAXRATE",
            new object[] { 1, 2006, 10000, "STATE", 800, 0.112 },
            new object[] { 2, 2006, 10100, "CITY", 800, 2.28 });
        taxSet.Tables.Add(tsd);

        DataTable balanceDue = null;
        // balanceDue goes in as null and comes back filled, because it is passed by ref.
        CalcHandler.CalculateTaxBill(details, taxSet, ref balanceDue, 2006, DateTime.Today);

        // 2 funds × 2 due dates (July 15 and December 15) gives 4 rows.
        Assert.Equal(4, balanceDue.Rows.Count);
        // State: no discount; 1% a month from the Sept 30 schedule date on the unpaid 600.00.
        var state = Row(balanceDue, "10000", "2005-07-15");
        Assert.Equal(600.00m, decimal.Parse((string)state["mBalAmtDue"]));
        Assert.Equal(0m, decimal.Parse((string)state["mDiscountAmt"]));
        Assert.Equal(600.00m, decimal.Parse((string)state["mNetAmtDue"]));
        // December 15 is in the third month after September 30, so 3 × 1% × 600 = 18.00, and 600 +
        // 18 = 618.00.
        Assert.Equal(18.00m, decimal.Parse((string)Row(balanceDue, "10000", "2005-12-15")["mNetPenalty"]));
        Assert.Equal(618.00m, decimal.Parse((string)Row(balanceDue, "10000", "2005-12-15")["mNetAmtDue"]));
        // City: 1% discount by July 31; 2% a month interest and penalty after the schedule date.
        var city = Row(balanceDue, "10100", "2005-07-15");
        Assert.Equal("CITY", city["mNameofTax"]);
        // July 15 falls inside the 1% window, so the discount is 1% × 2000 = 20.00, and 2000 - 20
        // = 1980.00.
        Assert.Equal(20.00m, decimal.Parse((string)city["mDiscountAmt"]));
        Assert.Equal(1980.00m, decimal.Parse((string)city["mNetAmtDue"]));
        // 2% × 3 months × 2000 = 120.00, added to the full 2000 because the December date earns no
        // discount.
        Assert.Equal(120.00m, decimal.Parse((string)Row(balanceDue, "10100", "2005-12-15")["mNetPenalty"]));
        Assert.Equal(2120.00m, decimal.Parse((string)Row(balanceDue, "10100", "2005-12-15")["mNetAmtDue"]));
    }

    // TC1: a 2006 semiannual bill with a state line (1000.00) and a city line (2000.00). Each
    // installment carries half; only S2 adds the service charges, at the stored percent rates of
    // funds 10500 (state, 0.5) and 10400 (city, 1.5).
    [Fact]
    public void CalculateTaxBill_halves_installments_and_charges_service_on_S2()
    {
        var details = new DataSet();
        details.Tables.Add(Table("TaxDetail",
            "MTAXDETAILID,MHOME_INDICATOR,MTAXYEAR,MBILLSUBTYPE,MBILLTYPE,MORIGINALBILLDATE,MBILLDATE,MNEXT_INT_DATE,MPROPERTYID,MBILLEDSTATUS,MEFFSTATUS,MLEGACYMVP",
            new object[] { 1, "N", 2006, "S1", 15600, "2005-07-01", "2005-07-01", "2005-10-01", 100, 1, "A", "N" }));
        details.Tables.Add(Table("TaxDetailLine",
            "MTAXDETAILID,MTAXDETAILID2,MTAXBASIS,MFUNDFLATTAX,MERNDISCOUNT,MACCRUEIP,MFUNDNETTAX,MTAXDETAILLINEID,MEFFSTATUS,MTAXSETDETAILSID",
            new object[] { 1, 0, 100000, 0, 0, 0, 1000, 11, "A", 1 },
            new object[] { 1, 0, 100000, 0, 0, 0, 2000, 12, "A", 2 }));
        // Both tables are empty, so both installments stay fully unpaid.
        details.Tables.Add(Table("Payment", "MPAYMENTID,MEFFECTIVE_DATE,MSTATUS,MAMT_PAID"));
        details.Tables.Add(Table("PaymentDetail", "MPAYMENTID,MAMOUNT,MTAXINTANDPENALTY,MPAYMENTAPPLIEDFOR,MERNDISCOUNT,MTAXDETAILLINEID,MPAYMENTDETAILID"));
        details.Tables.Add(Table("tbDueDateData", "mduedate,mflag",
            new object[] { "2005-09-30", "S1" }, new object[] { "2005-12-31", "S2" }));
        var taxSet = new DataSet();
        taxSet.Tables.Add(Table("TaxSetDetails", "ID,TAXYEAR,MFUNDPROFILEID,MSHORTNAME,PropType,MTAXRATE",
            new object[] { 1, 2006, 10000, "STATE", 800, 0.112 },
            new object[] { 2, 2006, 10100, "CITY", 800, 2.28 },
            new object[] { 3, 2006, 10400, "CITYSC", 800, 1.5 },
            new object[] { 4, 2006, 10500, "STATESC", 800, 0.5 }));

        DataTable balanceDue = null;
        CalcHandler.CalculateTaxBill(details, taxSet, ref balanceDue, 2006, DateTime.Today);

        // Each installment carries half of each line: 1000 / 2 = 500.00 state and 2000 / 2 =
        // 1000.00 city.
        Assert.Equal(500.00m, decimal.Parse((string)Row(balanceDue, "10000", "2005-09-30")["mNetAmtDue"]));
        Assert.Equal(1000.00m, decimal.Parse((string)Row(balanceDue, "10100", "2005-09-30")["mNetAmtDue"]));
        var state = Row(balanceDue, "10000", "2005-12-31");
        // The state service charge is 0.5% × 500 = 2.50, so 500 + 2.50 = 502.50.
        Assert.Equal(2.50m, decimal.Parse((string)state["mStateServiceCharge"]));
        Assert.Equal(502.50m, decimal.Parse((string)state["mNetAmtDue"]));
        var city = Row(balanceDue, "10100", "2005-12-31");
        // The city service charge is 1.5% × 1000 = 15.00, so 1000 + 15 = 1015.00.
        Assert.Equal(15.00m, decimal.Parse((string)city["mCityServiceCharge"]));
        Assert.Equal(1015.00m, decimal.Parse((string)city["mNetAmtDue"]));
    }

    // TC1: the discount is 1% through July 31 and 0.5% through August 31 of the year before the
    // tax year, none after.
    [Theory]
    [InlineData("2005-07-31", 10)]
    [InlineData("2005-08-01", 5)]
    [InlineData("2005-08-31", 5)]
    [InlineData("2005-09-01", 0)]
    public void Discount_windows_end_on_July_31_and_August_31(string date, int discount)
    {
        // Both helpers take 1% (10) or 0.5% (5) of 1000 across the same windows. The tax year 2006
        // places the windows in 2005.
        Assert.Equal(discount, Calculations.GetCityDiscountAmount(1000m, DateTime.Parse(date), 2006));
        Assert.Equal(discount, Calculations.GetStateDiscountAmount(1000m, DateTime.Parse(date), 2006));
    }

    // TC1: state interest is 1% of the balance for each month from the Sept 30 schedule date, or
    // from a later last payment, to the calculation date; none before it.
    [Theory]
    [InlineData(null, "2005-09-30", 0)]
    [InlineData(null, "2005-10-01", 10)]
    [InlineData(null, "2006-01-31", 40)]
    [InlineData(null, "2005-07-15", 0)]
    [InlineData("2005-11-20", "2006-01-31", 20)]
    [InlineData("2005-08-01", "2006-01-31", 40)]
    public void State_interest_accrues_per_month_from_the_schedule_date_or_last_payment(string lastPayment, string date, int interest)
    {
        // With no payment, LastPaymentDate is DateTime.MinValue, which is earlier than the
        // schedule date. Like the August 1 payment, it then leaves September 30 as the start of
        // interest: October 1 already counts as one month (10), and January 31 counts four (40). A
        // November 20 payment moves the start, leaving two months (20).
        var td = new TaxData
        {
            FundNetTax = 1000m,
            BillInstallment = "A",
            TaxScheduleDate = new DateTime(2005, 9, 30),
            LastPaymentDate = lastPayment == null ? DateTime.MinValue : DateTime.Parse(lastPayment),
            TaxBillCalculationDate = DateTime.Parse(date)
        };
        Calculations.CalculateStateTaxDetail(td);
        Assert.Equal(interest, td.TotalInterestAmount);
    }
}

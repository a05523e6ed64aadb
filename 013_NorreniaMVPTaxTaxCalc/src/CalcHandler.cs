/*
 * Turns tax detail, tax detail line and payment tables into a flat table of balance rows, one per
 * tax line per due date. CalculateTaxBill first stores the tax set and year in static members of
 * Calculations, then, if the input DataSet has no tbTax table, has CTJOT join the raw tables into
 * tbTax and tbPay. Each tbTax row is paired with every tbDueDateData row. LoadData fills a fresh
 * TaxData from the pair plus its tbPay payments, Calculations.CalculateTaxDetail works on it, and
 * PackCalculation copies the result into a string-only output row. Calculations.TaxSet must be set
 * before CTJOT runs, because CTJOT reads the tax set from it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;

namespace Norrenia.MVPTax.TaxCalc
{
    public class CalcHandler
    {
        /// <summary>
        /// Defines the output schema, where every column is a string, so numbers and dates arrive
        /// already formatted by ToString. PackCalculation writes to these columns by name, so a
        /// rename here must be matched there.
        /// </summary>
        private static void BuildPackTable(DataTable CalculatedTable)
        {
            CalculatedTable.Columns.Add("MPROPERTYID", typeof(string));
            CalculatedTable.Columns.Add("mTaxDetailLineId", typeof(string));

            CalculatedTable.Columns.Add("mTaxDetailId", typeof(string));
            CalculatedTable.Columns.Add("mTaxYear", typeof(string));
            CalculatedTable.Columns.Add("mBillType", typeof(string));
            CalculatedTable.Columns.Add("mPenalty", typeof(string));
            CalculatedTable.Columns.Add("mPenaltyPaidAmt", typeof(string));
            CalculatedTable.Columns.Add("mNetPenalty", typeof(string));
            CalculatedTable.Columns.Add("mDiscountAmt", typeof(string));
            CalculatedTable.Columns.Add("mDiscountPaidAmt", typeof(string));
            CalculatedTable.Columns.Add("mNameofTax", typeof(string));
            CalculatedTable.Columns.Add("mFundProfileId", typeof(string));
            CalculatedTable.Columns.Add("mAmountPaid", typeof(string));
            CalculatedTable.Columns.Add("mFundNetTax", typeof(string));
            CalculatedTable.Columns.Add("mNetAmtDue", typeof(string));
            CalculatedTable.Columns.Add("mBalAmtDue", typeof(string));
            CalculatedTable.Columns.Add("mStateServiceCharge", typeof(string));
            CalculatedTable.Columns.Add("mCityServiceCharge", typeof(string));
            CalculatedTable.Columns.Add("mEffectedDate", typeof(string));
            CalculatedTable.Columns.Add("mTaxDate", typeof(string));
            CalculatedTable.Columns.Add("mFlag", typeof(string));
            CalculatedTable.Columns.Add("MBILLSUBTYPE", typeof(string));
        }


        /// <summary>
        /// Copies a calculated TaxData into the given row and returns that same row so it can be
        /// added inline. Some names differ from the schema only in case (mPropertyId,
        /// mFundProfileID); they resolve because DataTable column lookup falls back to a
        /// case-insensitive match. Decimal and date text follows the current culture used by
        /// ToString.
        /// </summary>
        private static DataRow PackCalculation(TaxData CalculatedData, DataRow NewRow)
        {
            NewRow["mPropertyId"] = CalculatedData.PropertyID;
            NewRow["mTaxDetailLineId"] = CalculatedData.TaxDetailLineID.ToString();
            NewRow["mTaxDetailId"] = CalculatedData.TaxDetailID.ToString();
            NewRow["mTaxYear"] = CalculatedData.TaxYear.ToString();
            NewRow["mBillType"] = CalculatedData.BillType.ToString();
            // mPenalty holds the accrued interest and penalty read from the tax line, while
            // mNetPenalty gets TotalInterestAmount as left by the calculation.
            NewRow["mPenalty"] = CalculatedData.AccruedInterestPenalty.ToString();
            NewRow["mPenaltyPaidAmt"] = CalculatedData.PenaltyPaidAmount.ToString();
            NewRow["mNetPenalty"] = CalculatedData.TotalInterestAmount.ToString();
            NewRow["mDiscountAmt"] = CalculatedData.DiscountAmount.ToString();
            NewRow["mDiscountPaidAmt"] = CalculatedData.DiscountPaidAmount.ToString();
            NewRow["mNameofTax"] = CalculatedData.TaxName;
            NewRow["mFundProfileID"] = CalculatedData.FundProfileID.ToString();
            NewRow["mAmountPaid"] = CalculatedData.AmountPaid.ToString();
            NewRow["mFundNetTax"] = CalculatedData.FundNetTax.ToString();
            NewRow["mNetAmtDue"] = CalculatedData.AmountDue.ToString();
            NewRow["mBalAmtDue"] = CalculatedData.BalanceAmountDue.ToString();
            NewRow["mStateServiceCharge"] = CalculatedData.StateServiceCharge.ToString();
            NewRow["mCityServiceCharge"] = CalculatedData.CityServiceCharge.ToString();
            // Both date columns are filled from the same due date this row was calculated for.
            NewRow["mEffectedDate"] = CalculatedData.TaxBillCalculationDate.ToString();
            NewRow["mTaxDate"] = CalculatedData.TaxBillCalculationDate.ToString();
            // mFlag carries the installment code from the due-date row, the value LoadData
            // compares with S1, S2 and A.
            NewRow["mFlag"] = CalculatedData.BillInstallment;
            NewRow["MBILLSUBTYPE"] = CalculatedData.BillSubType;

            return NewRow;
        }


   
        /// <summary>
        /// BalanceDue is replaced rather than appended to, so any table the caller passed is
        /// dropped and a new one is built. The result holds one row per tbTax row per tbDueDateData
        /// row; with 3 tax lines and 2 due dates that is 6 rows. TaxYear only goes into
        /// Calculations, and each row's own year comes from its tax line.
        /// </summary>
        public static void CalculateTaxBill(DataSet TaxDetails, DataSet TaxSet, ref DataTable BalanceDue,
                                            int TaxYear, DateTime CalculationDate)
        {
            // These statics are shared state; CTJOT reads Calculations.TaxSet, so they must be
            // assigned before the join below, and a later call overwrites them.
            Calculations.TaxSet = TaxSet;
            Calculations.TaxYear = TaxYear;


            BalanceDue = new DataTable();
            BuildPackTable(BalanceDue);

            // The join runs only when tbTax is missing, so a caller can supply prebuilt tbTax and
            // tbPay tables and skip it. tbDueDateData and, through LoadData, tbPay must exist
            // either way.
            if (TaxDetails.Tables["tbTax"] == null)
            {
                //Pack the data in a one table structure.
                CTJOT(TaxDetails);
            }


            TaxData td;
      
                //Calculate
                foreach (DataRow tRow in (TaxDetails.Tables["tbTax"].Rows))
                {

                    // Every due date is applied to every tax line; with no due-date rows a line
                    // produces no output at all.
                    foreach (DataRow ddRow in TaxDetails.Tables["tbDueDateData"].Rows)
                    {
                        // A fresh TaxData per pair keeps the payment sums built up in LoadData
                        // from carrying over between rows.
                        td = new TaxData();
                        LoadData(TaxDetails, tRow, ddRow, td);
                        Calculations.CalculateTaxDetail(td);
                        BalanceDue.Rows.Add((PackCalculation(td, BalanceDue.NewRow())));
                    }

        } 
        }



        public static void LoadData(DataSet ds, DataRow taxRow, DataRow dueDateRow, TaxData td)
        {

           
            // The due date of this pass becomes the calculation date. LoadData runs once per tax
            // line per due date, so the payment lookup below repeats for each due date.
            td.TaxBillCalculationDate = Convert.ToDateTime(dueDateRow["mduedate"].ToString());

            //For sorting and future use.
            td.AccruedInterestPenalty = Convert.ToDecimal(taxRow["MACCRUEIP"].ToString());
            td.BillType = Convert.ToInt32(taxRow["MBILLTYPE"].ToString());
            // Unlike the neighbouring reads, these two convert the cell directly, so a DBNull here
            // throws InvalidCastException instead of FormatException. Every field read in this
            // block needs a value.
            td.FundFlatTax = Convert.ToDecimal(taxRow["MFUNDFLATTAX"]);
            td.FundNetTax = Convert.ToDecimal(taxRow["MFUNDNETTAX"]);
            td.TaxYear = Convert.ToInt32(taxRow["MTAXYEAR"].ToString());
            td.PropertyID = taxRow["MPROPERTYID"].ToString();
            td.TaxDetailID = Convert.ToInt32(taxRow["MTAXDETAILID"].ToString());
            td.TaxDetailLineID = Convert.ToInt32(taxRow["MTAXDETAILLINEID"].ToString());
            td.FundProfileID = Convert.ToInt32(taxRow["MFUNDPROFILEID"]);
            td.BillInstallment = dueDateRow["mflag"].ToString();
            td.TaxName = taxRow["MSHORTNAME"].ToString();
            td.BillSubType = taxRow["MBILLSUBTYPE"].ToString();


            // Semiannual installments each carry half of the fund taxes, so a net tax of 150.00
            // becomes 75.00 for both S1 and S2. Any other flag keeps the full amount.
            if (td.BillInstallment == "S1" || td.BillInstallment == "S2")
            {
                td.FundFlatTax = td.FundFlatTax / 2;
                td.FundNetTax = td.FundNetTax / 2;
            }

            // The schedule date falls in the year before the tax year. S1 and A use 30 September
            // and anything else uses 31 December, so a 2010 S2 line gets 31 December 2009.
            if (td.BillInstallment == "S1" || td.BillInstallment == "A")
            {
                td.TaxScheduleDate = new DateTime((td.TaxYear - 1), 9, 30);
            }
            else
            {
                td.TaxScheduleDate = new DateTime((td.TaxYear - 1), 12, 31);
            }

            // Payments are matched on the line id, which is placed straight into the filter text,
            // so the id must be numeric for the expression to parse.
            DataRow[] TaxInstallmentsPayments = ds.Tables["tbPay"].Select("MTAXDETAILLINEID=" + taxRow["MTAXDETAILLINEID"].ToString());

            foreach (DataRow tirow in TaxInstallmentsPayments)
            {
                // Only payments with a blank applied-for marker count toward AmountPaid, while
                // discount and penalty paid are summed from every matching payment.
                if (tirow["MPAYMENTAPPLIEDFOR"].ToString().Trim() == string.Empty)
                {
                    td.AmountPaid += Convert.ToDecimal(tirow["MAMOUNT"]);
                }
                td.DiscountPaidAmount += Convert.ToDecimal(tirow["MERNDISCOUNT"]);
                td.PenaltyPaidAmount += Convert.ToDecimal(tirow["MTAXINTANDPENALTY"]);


                //If payment is latest so far, then set the last payment date to the payment date
                if (Convert.ToDateTime(tirow["MEFFECTIVE_DATE"]) > td.LastPaymentDate)
                {
                    // Keeps the latest effective date among the matched payments; if none match,
                    // LastPaymentDate keeps its initial value.
                    td.LastPaymentDate = Convert.ToDateTime(tirow["MEFFECTIVE_DATE"]);
                }
             
            }

        }

        /// <summary>
        /// this function was once a stored procedure that was slow and
        /// was replaced with the code below
        /// using the select * from join to join the tables together is a
        /// fast way to create a table of results but due to the recursive
        /// way that the indexes work for this sp size of indexes gets insane
        /// we had overloaded the buffer but we didn't know it at the time
        /// and kept getting it but these lines of codes are an alternative
        /// </summary>
        /// <param name="ds">the data to work on</param>
        public static void CTJOT(DataSet ds)
        {
            // InstRadio picks the matching rule used in the loop below. FirstTaxSetYear is the
            // earliest detail tax year for which semiannual details link through MTAXDETAILID2.
            String InstRadio = "EVERYTHING";
            Int32 FirstTaxSetYear = 2007;
            DataRow newRowTemp, insertRowPay;
            DataTable dtTD = new DataTable();
            DataTable dtTDL = new DataTable();
            DataTable dtPT = new DataTable();
            DataTable dtPTD = new DataTable();
            DataRow[] FoundRowsTax = null;

            // The tbTax schema places detail columns and line columns side by side, plus the fund
            // profile, short name, property type and rate looked up from the tax set. MEFFSTATUS1
            // and MEFFSTATUS2 keep the detail's and the line's status apart, since both source
            // tables use the name MEFFSTATUS.
            DataTable dt = new DataTable("joinTaxData");
            dt.Columns.Add("MFUNDPROFILEID", typeof(decimal));
            dt.Columns.Add("MSHORTNAME", typeof(string));
            dt.Columns.Add("MPROPERTYTYPE", typeof(decimal));
            dt.Columns.Add("MTAXBASIS", typeof(decimal));
            dt.Columns.Add("MFUNDFLATTAX", typeof(decimal));
            dt.Columns.Add("MERNDISCOUNT", typeof(decimal));
            dt.Columns.Add("MACCRUEIP", typeof(decimal));
            dt.Columns.Add("MFUNDNETTAX", typeof(decimal));
            dt.Columns.Add("MORIGINALBILLDATE", typeof(DateTime));
            dt.Columns.Add("MBILLDATE", typeof(DateTime));
            dt.Columns.Add("MNEXT_INT_DATE", typeof(DateTime));
            dt.Columns.Add("MCHANGETIMESTAMP", typeof(DateTime));
            dt.Columns.Add("MTAXDETAILLINEID", typeof(decimal));
            dt.Columns.Add("MTAXDETAILID2", typeof(decimal));
            dt.Columns.Add("MTAXDETAILID", typeof(decimal));
            dt.Columns.Add("MBILLSUBTYPE", typeof(string));
            dt.Columns.Add("MBILLTYPE", typeof(decimal));
            dt.Columns.Add("MHOME_INDICATOR", typeof(string));
            dt.Columns.Add("MPROPERTYID", typeof(decimal));
            dt.Columns.Add("MTAXRATE", typeof(decimal));
            dt.Columns.Add("MTAXYEAR", typeof(decimal));
            dt.Columns.Add("MBILLEDSTATUS", typeof(decimal));
            dt.Columns.Add("MEFFSTATUS1", typeof(string));
            dt.Columns.Add("MEFFSTATUS2", typeof(string));
            dt.Columns.Add("MLEGACYMVP", typeof(string));

            // The tbPay schema has one row per payment detail, and each row repeats its payment's
            // effective date, status, paid amount and id.
            DataTable pack = new DataTable("joinPayData");
            pack.Columns.Add("MAMOUNT", typeof(decimal));
            pack.Columns.Add("MTAXINTANDPENALTY", typeof(decimal));
            pack.Columns.Add("MPAYMENTAPPLIEDFOR", typeof(string));
            pack.Columns.Add("MERNDISCOUNT", typeof(decimal));
            pack.Columns.Add("MEFFECTIVE_DATE", typeof(DateTime));
            pack.Columns.Add("MSTATUS", typeof(string));
            pack.Columns.Add("MTAXDETAILLINEID", typeof(decimal));
            pack.Columns.Add("MAMT_PAID", typeof(decimal));
            pack.Columns.Add("MPAYMENTID", typeof(decimal));
            pack.Columns.Add("MPAYMENTDETAILID", typeof(decimal));


            // All four source tables must be present, because a missing one leaves a null that
            // fails in the loops below.
            dtTD = ds.Tables["TaxDetail"];
            dtTDL = ds.Tables["TaxDetailLine"];
            dtPT = ds.Tables["Payment"];
            dtPTD = ds.Tables["PaymentDetail"];

            //remove the unwanted tables before we move forward.
            if (ds.Tables["tbTax"] != null)
                ds.Tables.Remove("tbTax");

            // DataSet.Tables.Add throws on a duplicate name, so old copies must go.
            // CalculateTaxBill checks only tbTax, so a leftover tbPay is cleared here.
            if (ds.Tables["tbPay"] != null)
                ds.Tables.Remove("tbPay");

            //this is an iterative process 
            //iterate through the tax details
            int tempVal;
            // Every detail is compared with every line, so the work grows as details times lines,
            // and a line may join more than one detail if the ids match.
            foreach (DataRow TR in dtTD.Rows)
            {
                //iterate through tax detail line on resulting set of details
                foreach (DataRow TDL in dtTDL.Rows)
                {
                    //All the properties
                    if (InstRadio == "EVERYTHING")
                    {
                        // By default a line joins on its MTAXDETAILID. For a detail with home
                        // indicator H or D, a tax year of at least FirstTaxSetYear and subtype S1
                        // or S2, the key switches to the line's MTAXDETAILID2. Example: detail 500
                        // (H, 2008, S1) joins a line with MTAXDETAILID 400 and MTAXDETAILID2 500,
                        // but not one with MTAXDETAILID 500 and MTAXDETAILID2 600. The ids must
                        // parse as Int32.
                        tempVal = Int32.Parse(TDL["MTAXDETAILID"].ToString());
                        if (TR["MHOME_INDICATOR"].ToString() == "H" || TR["MHOME_INDICATOR"].ToString() == "D")
                        {
                            if (Int32.Parse(TR["MTAXYEAR"].ToString()) >= FirstTaxSetYear)
                            {
                                if (TR["MBILLSUBTYPE"].ToString().Trim() == "S1" || TR["MBILLSUBTYPE"].ToString().Trim() == "S2")
                                {
                                    tempVal = Int32.Parse(TDL["MTAXDETAILID2"].ToString());
                                }
                            }
                        }
                    }
                    else//single record run
                    {
                        tempVal = 0;
                        if (TR["MHOME_INDICATOR"].ToString() == "H" || TR["MHOME_INDICATOR"].ToString() == "D")
                        {
                            if (Int32.Parse(TR["MTAXYEAR"].ToString()) >= FirstTaxSetYear)
                            {
                                if (TR["MBILLSUBTYPE"].ToString().Trim() == "S1" || TR["MBILLSUBTYPE"].ToString().Trim() == "S2")
                                    tempVal = Int32.Parse(TDL["MTAXDETAILID2"].ToString());
                                else if (TR["MBILLTYPE"].ToString().Trim() == "15604")
                                    tempVal = Int32.Parse(TDL["MTAXDETAILID"].ToString());
                            }
                            else
                            {
                                tempVal = Int32.Parse(TDL["MTAXDETAILID"].ToString());
                            }
                        }
                        else
                        {
                            tempVal = Int32.Parse(TDL["MTAXDETAILID"].ToString());
                        }
                    }

                    // Only matching pairs produce a tbTax row, so a detail with no matching line
                    // is absent from the output.
                    if (Int32.Parse(TR["MTAXDETAILID"].ToString()) == tempVal)
                    {

                        //dt seems to have all of the values of a join and when used as a data table or even without a data set
                        //it can still be used still as a join would.
                        newRowTemp = dt.NewRow();

                        // The target columns are typed decimal or DateTime, so source values are
                        // converted on assignment and must be convertible to those types.
                        newRowTemp["MORIGINALBILLDATE"] = TR["MORIGINALBILLDATE"];
                        newRowTemp["MBILLDATE"] = TR["MBILLDATE"];
                        newRowTemp["MNEXT_INT_DATE"] = TR["MNEXT_INT_DATE"];
                        newRowTemp["MBILLSUBTYPE"] = TR["MBILLSUBTYPE"];
                        newRowTemp["MBILLTYPE"] = TR["MBILLTYPE"];
                        newRowTemp["MHOME_INDICATOR"] = TR["MHOME_INDICATOR"];
                        newRowTemp["MPROPERTYID"] = TR["MPROPERTYID"];
                        newRowTemp["MTAXYEAR"] = TR["MTAXYEAR"];
                        newRowTemp["MBILLEDSTATUS"] = TR["MBILLEDSTATUS"];
                        newRowTemp["MEFFSTATUS1"] = TR["MEFFSTATUS"];
                        newRowTemp["MLEGACYMVP"] = TR["MLEGACYMVP"];



                        newRowTemp["MTAXDETAILID2"] = TDL["MTAXDETAILID2"];
                        newRowTemp["MTAXDETAILID"] = TDL["MTAXDETAILID"];
                        // Lower-case names resolve through the case-insensitive column lookup.
                        newRowTemp["mtaxbasis"] = TDL["mtaxbasis"];
                        newRowTemp["mfundflattax"] = TDL["mfundflattax"];
                        newRowTemp["merndiscount"] = TDL["merndiscount"];
                        newRowTemp["maccrueip"] = TDL["maccrueip"];
                        newRowTemp["MFUNDNETTAX"] = TDL["MFUNDNETTAX"];
                        newRowTemp["MTAXDETAILLINEID"] = TDL["MTAXDETAILLINEID"];
                        newRowTemp["MEFFSTATUS2"] = TDL["MEFFSTATUS"];

                        // Matches the line's tax set detail of the detail's tax year; it supplies
                        // fund profile, short name, property type and rate. If none match, those
                        // four columns stay DBNull.
                        FoundRowsTax = Calculations.TaxSet.Tables["TaxSetDetails"].Select("ID=" + TDL["MTAXSETDETAILSID"].ToString()
                                                        + " and TAXYEAR = " + TR["MTAXYEAR"].ToString());

                        // Only the first matching tax set row is used.
                        if (FoundRowsTax.Length > 0)
                        {
                            newRowTemp["MFUNDPROFILEID"] = FoundRowsTax[0]["MFUNDPROFILEID"];
                            newRowTemp["MSHORTNAME"] = FoundRowsTax[0]["MSHORTNAME"];

                            newRowTemp["MPROPERTYTYPE"] = FoundRowsTax[0]["PropType"];
                            newRowTemp["MTAXRATE"] = FoundRowsTax[0]["MTAXRATE"];

                        }

                        dt.Rows.Add(newRowTemp);

                    }
                }

            }

            //iterate through payment on those resulting property rolls
            foreach (DataRow PT in dtPT.Rows)
            {
                // Details are found per payment by id, so a payment with no details adds nothing.
                // tbPay is not limited to lines that reached tbTax, because LoadData filters it by
                // line id later.
                foreach (DataRow PTD in dtPTD.Select("MPAYMENTID = " + PT["MPAYMENTID"].ToString() + ""))
                {
                    insertRowPay = pack.NewRow();

                    // The payment header values are copied onto each of its detail rows.
                    insertRowPay["MEFFECTIVE_DATE"] = PT["MEFFECTIVE_DATE"];
                    insertRowPay["MSTATUS"] = PT["MSTATUS"];
                    insertRowPay["MAMT_PAID"] = PT["MAMT_PAID"];
                    insertRowPay["MPAYMENTID"] = PT["MPAYMENTID"];

                    insertRowPay["MAMOUNT"] = PTD["MAMOUNT"];
                    insertRowPay["MTAXINTANDPENALTY"] = PTD["MTAXINTANDPENALTY"];
                    insertRowPay["MPAYMENTAPPLIEDFOR"] = PTD["MPAYMENTAPPLIEDFOR"];
                    insertRowPay["MERNDISCOUNT"] = PTD["MERNDISCOUNT"];
                    insertRowPay["MTAXDETAILLineID"] = PTD["MTAXDETAILLineID"];
                    insertRowPay["MPAYMENTDETAILID"] = PTD["MPAYMENTDETAILID"];

                    pack.Rows.Add(insertRowPay);

                }
            }
             



            // The tables are renamed only now, so they are added under the names that
            // CalculateTaxBill and LoadData read.
            dt.TableName = "tbTax";
            ds.Tables.Add(dt);

            pack.TableName = "tbPay";
            ds.Tables.Add(pack);

        }


    }
}

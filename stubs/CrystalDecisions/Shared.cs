// Stand-in for CrystalDecisions.Shared (Crystal Reports runtime): the enums and the PageMargins
// structure that the report library and factory use.
namespace CrystalDecisions.Shared
{
    /// <summary>
    /// These enums hold only some of the members that the Crystal Reports enums of the same names
    /// have. A member that is not listed here does not exist in this stub.
    /// </summary>
    public enum ReportObjectKind { FieldObject, TextObject, SubreportObject }
    public enum AreaSectionKind { ReportHeader, PageHeader, GroupHeader, Detail, GroupFooter, ReportFooter, PageFooter }
    public enum FieldValueType
    {
        Int8sField, Int8uField, Int16sField, Int16uField, Int32sField, Int32uField, NumberField,
        CurrencyField, BooleanField, DateField, TimeField, StringField, DateTimeField
    }
    public enum Alignment { DefaultAlign, LeftAlign, HorizontalCenterAlign, RightAlign, Justified, DecimalAlign }
    public enum DayFormat { LeadingZeroNumericDay }
    public enum MonthFormat { LeadingZeroNumericMonth }
    public enum YearFormat { LongYear }
    public enum AMPMFormat { AmPmAfter }
    public enum HourFormat { NumericHourNoLeadingZero }
    public enum MinuteFormat { NumericMinute }
    public enum SecondFormat { NoSecond }
    public enum CurrencySymbolFormat { NoSymbol }
    public enum NegativeFormat { LeadingMinus }
    public enum BooleanOutputType { TrueOrFalse, TOrF, YesOrNo, YOrN, OneOrZero }
    public enum PaperOrientation { DefaultPaperOrientation, Portrait, Landscape }
    public enum PrinterDuplex { Default, Vertical, Horizontal }
    public enum OpenReportMethod { OpenReportByTempCopy }
    public enum ReportFileFormat { RptFile }
    public enum ExportFormatType { PortableDocFormat }

    public struct PageMargins
    {
        public int bottomMargin;
        public int leftMargin;
        public int rightMargin;
        public int topMargin;
    }
}

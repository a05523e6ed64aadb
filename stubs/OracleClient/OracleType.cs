// Stand-in for System.Data.OracleClient.OracleType: the type names the parts set on parameters.
namespace System.Data.OracleClient
{
    public enum OracleType
    {
        Char = 3,
        Cursor = 5,
        DateTime = 6,
        LongVarChar = 10,
        NChar = 11,
        Number = 13,
        NVarChar = 14,
        RowId = 16,
        Timestamp = 18,
        VarChar = 22,
        Byte = 23,
        UInt16 = 24,
        UInt32 = 25,
        Int16 = 27,
        Int32 = 28,
        Float = 29,
        Double = 30
    }
}

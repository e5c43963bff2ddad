/*
 * Ten contiguous integer codes from 2 to 11. The default value 0 has no name.
 */
namespace Status
{
    public enum StatusKind : int
    {
        Value0 = 2,
        Value1 = 3,
        Value2 = 4,
        Value3 = 5,
        Value4 = 6,
        Value5 = 7,
        Value6 = 8,
        Value7 = 9,
        Value8 = 10,
        Value9 = 11
    }
}

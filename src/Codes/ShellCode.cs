/*
 * Declares 27 integer code names over the values 0 through 23. Three names alias the member just
 * before them, so there are only 24 distinct values.
 */
namespace Codes
{
    public enum ShellCode : int
    {
        Value0 = 0,
        /// <summary>
        /// An alias compares equal to Value0, and converting 0 to a name may give either name.
        /// </summary>
        Value1 = Value0,
        Value2 = 1,
        Value3 = Value2,
        Value4 = 2,
        Value5 = 3,
        Value6 = 4,
        Value7 = 5,
        Value8 = 6,
        Value9 = 7,
        Value10 = Value9,
        Value11 = 8,
        Value12 = 9,
        Value13 = 10,
        Value14 = 11,
        Value15 = 12,
        Value16 = 13,
        Value17 = 14,
        Value18 = 15,
        Value19 = 16,
        Value20 = 17,
        Value21 = 18,
        Value22 = 19,
        Value23 = 20,
        Value24 = 21,
        Value25 = 22,
        Value26 = 23
    }
}

/*
 * Five integer states from -3 to 1, declared out of numeric order.
 */
namespace States
{
    public enum StateKind : int
    {
        Value0 = -1,
        Value1 = 0,
        Value2 = 1,
        Value3 = -3,
        Value4 = -2
    }
}

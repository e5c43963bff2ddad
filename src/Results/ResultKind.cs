/*
 * Two results: Value0 is 1, and Value1 (0) is the default.
 */
namespace Results
{
    public enum ResultKind : int
    {
        Value0 = 1,
        Value1 = 0
    }
}

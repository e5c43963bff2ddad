/*
 * Four contiguous integer modes, 0 through 3; default is Value0.
 */
namespace Modes
{
    public enum ModeKind : int
    {
        Value0 = 0,
        Value1 = 1,
        Value2 = 2,
        Value3 = 3
    }
}

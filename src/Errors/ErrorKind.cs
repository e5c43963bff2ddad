/*
 * Three integer codes: zero, -1 and -2.
 */
namespace Errors
{
    public enum ErrorKind : int
    {
        Value0 = 0,
        Value1 = -1,
        Value2 = -2
    }
}
